-- 038_LanlaRa (LanlaRa.exe, the live F24 match importer). bdMySQL_OPTAES opens optaesp_allsports (tables of
-- db/006); DBCon opens the feed database named by the ServidorMySql row (elvitra038 here); the DAO/ADO
-- "BaseImportacionesF24.mdb" is the MariaDB database baseimportacionesf24; the match .mdb files are databases
-- made LIKE basemodelopartidointegracion_v6 (db/037). Columns its jobs read and write, rows with ids 38001-38999.
USE optaesp_allsports;

ALTER TABLE Maquinas ADD COLUMN IF NOT EXISTS Transmisor INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS DiscoExportar VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Servidor INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS ServidorMySql (idServidor INT NOT NULL PRIMARY KEY);
ALTER TABLE ServidorMySql ADD COLUMN IF NOT EXISTS `host` VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS `user` VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS `database` VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS `password` VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS `port` VARCHAR(10) NOT NULL DEFAULT '';
ALTER TABLE Calendario ADD COLUMN IF NOT EXISTS idTV INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS GSDirecto INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Televisiones (idTV INT NOT NULL PRIMARY KEY);
ALTER TABLE Televisiones ADD COLUMN IF NOT EXISTS idClase INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Servicios VARCHAR(255) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idsTelevisiones VARCHAR(255) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Productos (idProducto INT NOT NULL PRIMARY KEY);
ALTER TABLE Productos ADD COLUMN IF NOT EXISTS idTipoProducto INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Servicios (idServicio INT NOT NULL AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE Servicios ADD COLUMN IF NOT EXISTS idCompe INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idEquipo INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idProducto INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS siglasProducto VARCHAR(10) NOT NULL DEFAULT '';
ALTER TABLE EquiposTemporadas ADD COLUMN IF NOT EXISTS idEquipacion INT NOT NULL DEFAULT 1;
ALTER TABLE Paises ADD COLUMN IF NOT EXISTS Pais VARCHAR(10) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS PaisINT VARCHAR(10) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idPaisElvitra_Affiliation INT NOT NULL DEFAULT 0;
ALTER TABLE Jugadores ADD COLUMN IF NOT EXISTS idDemarcacion INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idConcepto2 INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idConcepto3 INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idEquipoSeleccion INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS DorsalSeleccion INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS LocalidadNac VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS ProvinciaNac VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS ProvinciaNacING VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS InternacionalNro INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS InternacionalDebut VARCHAR(50) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Ficha INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Rescision INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS FinContrato INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS LocalidadNacING VARCHAR(100) NOT NULL DEFAULT '';

-- This machine imports, transmits and exports (disk c:); the feed server is this MariaDB (its id is read as Short: 3801).
INSERT IGNORE INTO Maquinas (idMaquina, nbMaquina, DiscoDat, Transmisor, DiscoExportar) VALUES (38001, 'IMPORTER038', 'c:', 1, 'c:');
INSERT IGNORE INTO ServidorMySql (idServidor, `host`, `user`, `database`, `password`, `port`)
  VALUES (3801, 'localhost', 'drasara', 'elvitra038', 'drasara', '3306');
INSERT IGNORE INTO Paises (Siglas, SiglasINT, Pais, PaisINT, idPaisElvitra_Affiliation) VALUES ('E38', 'ESP', 'E38', 'ESP', 38);
-- Competition 38001 takes live feed matches; match 1 (feed game 38501, game system 1) is played today.
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idDeporte, Temporada, idEstado, idTipoEquipo, idCompeUnico, idCompeElvitra, idSeasonElvitra, idDirectosElvitra)
  VALUES (38001, 'Liga F24 038', 1, 2024, 0, 1, 38001, 38023, 2024, 1);
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, idDeporte, Pais, idEquipoElvitra, idTipoEquipo) VALUES
  (38001, 'Local 038', 1, 'E38', 38101, 1), (38002, 'Visitante 038', 1, 'E38', 38102, 1);
INSERT IGNORE INTO EquiposTemporadas (idCompe, idEquipo, idDeporte, nbEquipo, idEquipoElvitra, idEquipacion) VALUES
  (38001, 38001, 1, 'Local 038', 38101, 1), (38001, 38002, 1, 'Visitante 038', 38102, 2);
INSERT INTO Calendario (idCompe, idCal, CodFase, Jornada, Fecha, Hora, idLoc, idVis, nbLoc, nbVis, idCalElvitra, idTV, GSDirecto)
  VALUES (38001, 1, 1, 1, DATE_FORMAT(CURDATE(), '%Y%m%d'), '2000', 38001, 38002, 'Local 038', 'Visitante 038', 38501, 38001, 1)
  ON DUPLICATE KEY UPDATE Fecha = VALUES(Fecha);
INSERT IGNORE INTO Televisiones (idTV, idClase, Servicios, idsTelevisiones) VALUES (38001, 1, ',PO2,PF8,', '38001');
INSERT IGNORE INTO Productos (idProducto, idTipoProducto) VALUES (38001, 2), (38002, 3);
INSERT IGNORE INTO Servicios (idServicio, idCompe, idEquipo, idProducto, siglasProducto) VALUES
  (38001, 38001, 0, 38001, 'POP'), (38002, 38001, 0, 38002, 'PF5');
-- The highest Elvitra player already known; feed player 38002 is new.
INSERT IGNORE INTO Jugadores (idJugador, nbJugador, idDeporte, idJugadorElvitra) VALUES (38001, 'Jugador 038', 1, 38001);

-- The feed (Elvitra) database.
CREATE DATABASE IF NOT EXISTS elvitra038 CHARACTER SET utf8mb4;
USE elvitra038;
CREATE TABLE IF NOT EXISTS Game_System (id INT NOT NULL PRIMARY KEY);
CREATE TABLE IF NOT EXISTS Game (id INT NOT NULL PRIMARY KEY, game_system_id INT);
CREATE TABLE IF NOT EXISTS Player (id INT NOT NULL PRIMARY KEY, birth_date VARCHAR(10), player_known_name VARCHAR(100),
  player_first_name VARCHAR(100), player_last_name VARCHAR(100), height INT, weight INT, preferred_foot INT,
  affiliation_id INT, city VARCHAR(100));
CREATE TABLE IF NOT EXISTS Team_Player (player_id INT NOT NULL, team_id INT NOT NULL, position_id INT, jersey_num INT,
  PRIMARY KEY (player_id, team_id));
ALTER TABLE Team_Player ADD COLUMN IF NOT EXISTS leave_date VARCHAR(20) NOT NULL DEFAULT '0000-00-00 00:00:00';
INSERT IGNORE INTO Game_System (id) VALUES (1);
INSERT IGNORE INTO Game (id, game_system_id) VALUES (38501, 1);
INSERT IGNORE INTO Player VALUES (38002, '1990-05-01', 'Nuevo', 'Juan', 'Nuevo Perez', 180, 75, 1, 38, 'Madrid');
INSERT IGNORE INTO Team_Player (player_id, team_id, position_id, jersey_num) VALUES (38002, 38101, 2, 8);

-- BaseImportacionesF24.mdb: the list of matches being imported.
CREATE DATABASE IF NOT EXISTS baseimportacionesf24 CHARACTER SET utf8mb4;
USE baseimportacionesf24;
CREATE TABLE IF NOT EXISTS Partidos (IdCompeticion INT NOT NULL, IdPartido INT NOT NULL, PRIMARY KEY (IdCompeticion, IdPartido));
ALTER TABLE Partidos ADD COLUMN IF NOT EXISTS Partido VARCHAR(255), ADD COLUMN IF NOT EXISTS Estado INT,
  ADD COLUMN IF NOT EXISTS Resultado VARCHAR(50), ADD COLUMN IF NOT EXISTS IdElvitra INT, ADD COLUMN IF NOT EXISTS NombreF24 VARCHAR(255),
  ADD COLUMN IF NOT EXISTS FechaImportacion VARCHAR(8), ADD COLUMN IF NOT EXISTS HoraUlt VARCHAR(20), ADD COLUMN IF NOT EXISTS NImportaciones INT,
  ADD COLUMN IF NOT EXISTS EstadoImportacion INT, ADD COLUMN IF NOT EXISTS Errores INT, ADD COLUMN IF NOT EXISTS CodFase INT,
  ADD COLUMN IF NOT EXISTS Jornada INT, ADD COLUMN IF NOT EXISTS CodLocal INT, ADD COLUMN IF NOT EXISTS CodVisitante INT,
  ADD COLUMN IF NOT EXISTS CodTV INT, ADD COLUMN IF NOT EXISTS TipoImportacion INT, ADD COLUMN IF NOT EXISTS Servicios VARCHAR(255),
  ADD COLUMN IF NOT EXISTS ServiciosFin VARCHAR(255), ADD COLUMN IF NOT EXISTS idDeporte INT, ADD COLUMN IF NOT EXISTS idEquipacionLoc INT,
  ADD COLUMN IF NOT EXISTS idEquipacionVis INT, ADD COLUMN IF NOT EXISTS idUnico INT, ADD COLUMN IF NOT EXISTS idTemp INT,
  ADD COLUMN IF NOT EXISTS PACOIL VARCHAR(10), ADD COLUMN IF NOT EXISTS PACOIV VARCHAR(10), ADD COLUMN IF NOT EXISTS TVs VARCHAR(255),
  ADD COLUMN IF NOT EXISTS TEQU INT, ADD COLUMN IF NOT EXISTS FicheroLog VARCHAR(255);
