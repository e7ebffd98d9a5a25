-- 033_OECALENDARIOTVS (OE_CALENDARIO_TVS.exe): fixtures of a competition list get a TV channel or channel group.
USE rallalin_allsports;
CREATE TABLE IF NOT EXISTS Listas (idLista INT NOT NULL PRIMARY KEY);
ALTER TABLE Listas ADD COLUMN IF NOT EXISTS nbLista VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idTipoLista INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Listas_Items (idLista INT NOT NULL, idItem INT NOT NULL, PRIMARY KEY (idLista, idItem));
CREATE TABLE IF NOT EXISTS Calendario (idCompe INT NOT NULL, idCal INT NOT NULL, PRIMARY KEY (idCompe, idCal));
ALTER TABLE Calendario ADD COLUMN IF NOT EXISTS nbLoc VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS nbVis VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Fecha VARCHAR(8) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Hora VARCHAR(4) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idTV INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Televisiones (idTV INT NOT NULL PRIMARY KEY);
ALTER TABLE Televisiones ADD COLUMN IF NOT EXISTS nbTV VARCHAR(100), ADD COLUMN IF NOT EXISTS abrTV VARCHAR(20),
  ADD COLUMN IF NOT EXISTS idTipo INT, ADD COLUMN IF NOT EXISTS idClase INT, ADD COLUMN IF NOT EXISTS idsTelevisiones VARCHAR(200),
  ADD COLUMN IF NOT EXISTS Pais VARCHAR(10), ADD COLUMN IF NOT EXISTS idCategoria INT, ADD COLUMN IF NOT EXISTS Servicios VARCHAR(200);
CREATE TABLE IF NOT EXISTS Maquinas (nbMaquina VARCHAR(50) NOT NULL PRIMARY KEY);

-- Rows: this machine (CheckIfMaquinaDefinida), a competition list with TV (idTipoLista 5) holding competition 33001,
-- two of its fixtures today, two channels and the group of both.
INSERT IGNORE INTO Maquinas (nbMaquina) SELECT UPPER(@@hostname);
INSERT IGNORE INTO Listas (idLista, nbLista, idTipoLista) VALUES (33001, 'Competiciones con TV 033', 5);
INSERT INTO Listas_Items (idLista, idItem) SELECT 33001, 33001 FROM DUAL
  WHERE NOT EXISTS (SELECT 1 FROM Listas_Items WHERE idLista = 33001 AND idItem = 33001);
INSERT INTO Calendario (idCompe, idCal, nbLoc, nbVis, Fecha, Hora) VALUES
  (33001, 1, 'Local 033', 'Visitante 033', DATE_FORMAT(CURDATE(), '%Y%m%d'), '1800'),
  (33001, 2, 'Norte 033', 'Sur 033', DATE_FORMAT(CURDATE(), '%Y%m%d'), '2100')
  ON DUPLICATE KEY UPDATE Fecha = VALUES(Fecha);
INSERT IGNORE INTO Televisiones (idTV, nbTV, abrTV, idTipo, idClase, idsTelevisiones, Pais, idCategoria, Servicios) VALUES
  (33001, 'Canal Uno 033', 'C1', 1, 1, ',33001,', 'ESP', 1, ''), (33002, 'Canal Dos 033', 'C2', 1, 1, ',33002,', 'ESP', 1, ''),
  (33003, 'Grupo Uno y Dos 033', 'G12', 2, 1, ',33001,33002,', 'ESP', 1, '');
