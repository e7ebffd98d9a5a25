-- 020 OE_RANKINGS_EDITOR: the ranking tables it defines (ClasificacionesXml + Detalle, columns from
-- ClasificacionesXmlCampos), the competitions/teams it picks, the services and transmitter frmXml generates for.
-- Rows use ids 20001-20999.
USE rallalin_allsports;

CREATE TABLE IF NOT EXISTS ClasificacionesXml (idTabla INT NOT NULL PRIMARY KEY);
ALTER TABLE ClasificacionesXml ADD COLUMN IF NOT EXISTS nbTabla VARCHAR(100), ADD COLUMN IF NOT EXISTS NumeroItems INT,
  ADD COLUMN IF NOT EXISTS idProtagonista INT, ADD COLUMN IF NOT EXISTS idTipoOrden INT, ADD COLUMN IF NOT EXISTS OrderBy VARCHAR(30),
  ADD COLUMN IF NOT EXISTS siglasProducto VARCHAR(10) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idCompeUnicoLista VARCHAR(250) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idEquipoLista VARCHAR(250) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idListaAttr INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0;
-- A table saved without order (idTipoOrden 0) gets no OrderBy: the editor reads it back as text.
ALTER TABLE ClasificacionesXml ALTER COLUMN OrderBy SET DEFAULT '';

CREATE TABLE IF NOT EXISTS ClasificacionesXmlDetalle (idTabla INT NOT NULL, idDetalle INT NOT NULL, PRIMARY KEY (idTabla, idDetalle));
ALTER TABLE ClasificacionesXmlDetalle ADD COLUMN IF NOT EXISTS Columna VARCHAR(30), ADD COLUMN IF NOT EXISTS SeccionXml VARCHAR(30),
  ADD COLUMN IF NOT EXISTS chkFlow INT, ADD COLUMN IF NOT EXISTS WhereSelect VARCHAR(250) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idEstado INT NOT NULL DEFAULT 0;

-- The column catalogue: per sport and protagonist type (2 teams, 6 players, 7 referees).
CREATE TABLE IF NOT EXISTS ClasificacionesXmlCampos (idDeporte INT NOT NULL, idTipoProtagonista INT NOT NULL, Columna VARCHAR(30) NOT NULL,
  chkFlow INT NOT NULL, PRIMARY KEY (idDeporte, idTipoProtagonista, Columna, chkFlow));
ALTER TABLE ClasificacionesXmlCampos ADD COLUMN IF NOT EXISTS SeccionXml VARCHAR(30) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS nbDescri VARCHAR(100) NOT NULL DEFAULT '';

CREATE TABLE IF NOT EXISTS Competiciones (idCompe INT NOT NULL PRIMARY KEY);
ALTER TABLE Competiciones ADD COLUMN IF NOT EXISTS nbCompe VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idCompeUnico INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idEstado INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Equipos (idEquipo INT NOT NULL PRIMARY KEY);
ALTER TABLE Equipos ADD COLUMN IF NOT EXISTS nbEquipo VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Division INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS ConceptosDeportes (idDeporte INT NOT NULL, idTipo INT NOT NULL, idConcepto INT NOT NULL, PRIMARY KEY (idDeporte, idTipo, idConcepto));
ALTER TABLE ConceptosDeportes ADD COLUMN IF NOT EXISTS nbConcepto VARCHAR(100) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Servicios (idServicio INT NOT NULL PRIMARY KEY);
ALTER TABLE Servicios ADD COLUMN IF NOT EXISTS idCompe INT, ADD COLUMN IF NOT EXISTS siglasProducto VARCHAR(10),
  ADD COLUMN IF NOT EXISTS idTabla INT, ADD COLUMN IF NOT EXISTS idEquipo INT;
CREATE TABLE IF NOT EXISTS Maquinas (nbMaquina VARCHAR(50) NOT NULL PRIMARY KEY);
ALTER TABLE Maquinas ADD COLUMN IF NOT EXISTS DiscoDat VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Servidor INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Transmisor INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idMaquina INT NOT NULL DEFAULT 0;

-- Football (1): a league and a cup, two teams of division 20001, three players with accumulated statistics.
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idDeporte, idCompeUnico, idEstado) VALUES
  (20001, 'LIGA RANKINGS 20', 1, 20001, 0), (20002, 'COPA RANKINGS 20', 1, 20002, 0);
INSERT IGNORE INTO ConceptosDeportes (idDeporte, idTipo, idConcepto, nbConcepto) VALUES (1, 5, 20001, 'DIVISION RANKINGS 20');
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, idDeporte, Division) VALUES
  (20001, 'ATLETICO RANKING 20', 1, 20001), (20002, 'DEPORTIVO RANKING 20', 1, 20001);
INSERT IGNORE INTO Jugadores (idJugador, nbJugador) VALUES (20001, 'DELANTERO UNO'), (20002, 'DELANTERO DOS'), (20003, 'MEDIO TRES');
CREATE TABLE IF NOT EXISTS Estadisticas_OD_Jugadores_Acumuladas (idCompe INT NOT NULL, idEquipo INT NOT NULL, idJugador INT NOT NULL,
  PRIMARY KEY (idCompe, idEquipo, idJugador));
ALTER TABLE Estadisticas_OD_Jugadores_Acumuladas ADD COLUMN IF NOT EXISTS C001 INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS C002 INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS C020 INT NOT NULL DEFAULT 0;
INSERT IGNORE INTO Estadisticas_OD_Jugadores_Acumuladas (idCompe, idEquipo, idJugador, C001, C002, C020) VALUES
  (20001, 20001, 20001, 7, 900, 1), (20001, 20001, 20002, 12, 870, 3), (20001, 20002, 20003, 2, 450, 0);
INSERT IGNORE INTO Estadisticas_OD_Equipos_Acumuladas (idCompe, idEquipo, C001, C002, C020) VALUES
  (20001, 20001, 19, 10, 4), (20001, 20002, 2, 10, 0);

INSERT IGNORE INTO ClasificacionesXmlCampos (idDeporte, idTipoProtagonista, Columna, chkFlow, SeccionXml, nbDescri) VALUES
  (1, 2, 'C001', 0, 'GOL', 'Goles a favor'), (1, 2, 'C002', 0, 'PJ', 'Partidos jugados'),
  (1, 6, 'C001', 0, 'GOL', 'Goles'), (1, 6, 'C002', 0, 'MIN', 'Minutos jugados'), (1, 6, 'C020', 1, 'TAR', 'Tarjetas'),
  (1, 7, 'C001', 0, 'PAR', 'Partidos arbitrados');

-- One saved table (players, DCF) with its two columns, served to the league for frmXml.
INSERT IGNORE INTO ClasificacionesXml (idTabla, nbTabla, siglasProducto, NumeroItems, idProtagonista, idTipoOrden, OrderBy,
  idCompeUnicoLista, idEquipoLista, idDeporte) VALUES (20001, 'GOLEADORES RANKINGS 20', 'DCF', 0, 2, 0, '', '', '', 1);
INSERT IGNORE INTO ClasificacionesXmlDetalle (idTabla, idDetalle, Columna, SeccionXml, chkFlow, WhereSelect, idEstado) VALUES
  (20001, 1, 'C001', 'GOL', 0, '', 0), (20001, 2, 'C002', 'MIN', 0, '', 0);
INSERT IGNORE INTO Servicios (idServicio, idCompe, siglasProducto, idTabla, idEquipo) VALUES (20001, 20001, 'DCF', 20001, 0);
INSERT IGNORE INTO Maquinas (nbMaquina, DiscoDat, Servidor, Transmisor, idMaquina) VALUES ('TRANSMISOR20', 'c:', 0, 1, 20001);
