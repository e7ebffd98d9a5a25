-- 039 EVRAZO (planificación de analistas por partido): tablas y filas de sus trabajos, en rallalin_allsports.
USE rallalin_allsports;

CREATE TABLE IF NOT EXISTS Conceptos (idTipo INT NOT NULL, idConcepto INT NOT NULL, PRIMARY KEY (idTipo, idConcepto));
ALTER TABLE Conceptos ADD COLUMN IF NOT EXISTS nbConcepto VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS abrConcepto VARCHAR(20) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Competiciones (idCompe INT NOT NULL PRIMARY KEY);
ALTER TABLE Competiciones ADD COLUMN IF NOT EXISTS nbCompe VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idTipoCompe INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idTipoEquipo INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS NJornadas INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Division INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS opcAgencia INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS opcResultados INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Televisiones (idTV INT NOT NULL PRIMARY KEY);
ALTER TABLE Televisiones ADD COLUMN IF NOT EXISTS nbTV VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idClase INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idCategoria INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Calendario (idCompe INT NOT NULL, idCal INT NOT NULL, PRIMARY KEY (idCompe, idCal));
ALTER TABLE Calendario ADD COLUMN IF NOT EXISTS CodFase INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Jornada INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Grupo VARCHAR(10) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Orden INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Fecha VARCHAR(8) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Hora VARCHAR(4) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS FechaNBA VARCHAR(40) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idLoc INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idVis INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS nbLoc VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS nbVis VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idLoc2 INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idVis2 INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS nbLoc2 VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS nbVis2 VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idTV INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS GSDirecto INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idCalElvitra INT NOT NULL DEFAULT 0;
-- The staff (018 makes the table with idDocumentador/nbDocumentador; this part reads idDoc/nbDoc).
CREATE TABLE IF NOT EXISTS Documentadores (idDocumentador INT NOT NULL PRIMARY KEY);
ALTER TABLE Documentadores ADD COLUMN IF NOT EXISTS nbDocumentador VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idDoc INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS nbDoc VARCHAR(100) NOT NULL DEFAULT '';
-- One person per role (idTipoPlan 1-6) and match; Fecha is the match date, FechaDoc the day of the work (yyyymmdd).
CREATE TABLE IF NOT EXISTS Documentadores_Planificacion (idCompe INT NOT NULL, idCal INT NOT NULL, idTipoPlan INT NOT NULL,
  PRIMARY KEY (idCompe, idCal, idTipoPlan));
ALTER TABLE Documentadores_Planificacion ADD COLUMN IF NOT EXISTS idDoc INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Fecha VARCHAR(8) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS EquipoLoc VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS EquipoVis VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS FechaDoc VARCHAR(8) NOT NULL DEFAULT '';

-- Rows
INSERT IGNORE INTO Conceptos (idTipo, idConcepto, nbConcepto, abrConcepto) VALUES (4, 1, 'Fútbol Masculino', 'FUT');
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idDeporte, idTipoCompe, idTipoEquipo, NJornadas, Division, opcAgencia, opcResultados) VALUES
  (39001, 'Liga Planificación 39', 1, 1, 1, 38, 1, 2, 1);
INSERT IGNORE INTO Televisiones (idTV, nbTV, idTipo, idClase, idCategoria) VALUES (39001, 'TV Planificación', 1, 1, 1);
INSERT IGNORE INTO Documentadores (idDocumentador, nbDocumentador, idDoc, nbDoc) VALUES
  (39001, 'Ana Analista', 39001, 'Ana Analista'), (39002, 'Benito Redactor', 39002, 'Benito Redactor'),
  (39003, 'Carmen Manager', 39003, 'Carmen Manager');
-- Today's matches (the week the program searches by default): live with TV (GSDirecto 1), deferred (0), live 2.
INSERT INTO Calendario (idCompe, idCal, CodFase, Jornada, Fecha, Hora, idLoc, idVis, nbLoc, nbVis, idTV, GSDirecto, idCalElvitra) VALUES
  (39001, 39001, 1, 1, DATE_FORMAT(CURDATE(), '%Y%m%d'), '2000', 39001, 39002, 'Rojos', 'Azules', 39001, 1, 39901),
  (39001, 39002, 1, 1, DATE_FORMAT(CURDATE(), '%Y%m%d'), '1800', 39003, 39004, 'Verdes', 'Blancos', 0, 0, 0),
  (39001, 39003, 1, 1, DATE_FORMAT(CURDATE(), '%Y%m%d'), '1600', 39005, 39006, 'Negros', 'Grises', 0, 2, 39903)
  ON DUPLICATE KEY UPDATE Fecha = VALUES(Fecha);
-- Ana is already analyst 1 of the first match.
INSERT IGNORE INTO Documentadores_Planificacion (idCompe, idCal, idTipoPlan, idDoc, idDeporte, Fecha, EquipoLoc, EquipoVis, FechaDoc) VALUES
  (39001, 39001, 1, 39001, 1, DATE_FORMAT(CURDATE(), '%Y%m%d'), 'Rojos', 'Azules', DATE_FORMAT(CURDATE(), '%Y%m%d'));
