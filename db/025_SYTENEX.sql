-- 025 SYTENEX: rows (ids 25001-25999) that let its jobs run; the competition, teams and players of the
-- "XML's y Listados" job are 011's (db/011_OEDLLXMLTOOLS.sql, ids 11001-11003).
USE rallalin_allsports;

-- FrmXmpWelrodor 1002 lists the competitions of the lists of type 3 (GetCompeticionesFichas): list 25001 holds 11001.
INSERT IGNORE INTO Listas (idLista, nbLista, idTipoLista) VALUES (25001, 'Fichas SYTENEX', 3);
INSERT INTO Listas_Items (idLista, idItem, idTipoItem) SELECT 25001, 11001, 2 FROM DUAL
  WHERE NOT EXISTS (SELECT 1 FROM Listas_Items WHERE idLista = 25001 AND idItem = 11001);
-- FrmListas (Utilidades > Añadir clientes/competiciones): a competition of football to add to list 25001.
INSERT IGNORE INTO CompeticionesUID (idCompeUnico, nbCompe, idDeporte) VALUES (25001, 'Copa SYTENEX', 1);
ALTER TABLE Equipos ADD COLUMN IF NOT EXISTS idEquipoGsm INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Palmares_Actualizaciones (idTipoProtagonista INT NOT NULL, idProtagonista INT NOT NULL,
  PRIMARY KEY (idTipoProtagonista, idProtagonista));
ALTER TABLE Palmares_Actualizaciones ADD COLUMN IF NOT EXISTS FechaActualizacionPalmares VARCHAR(20) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS FechaActualizacionSeleccion VARCHAR(20) NOT NULL DEFAULT '';
ALTER TABLE Jugadores ADD COLUMN IF NOT EXISTS idJugadorGSM INT NOT NULL DEFAULT 0;
ALTER TABLE Palmares_Jugadores ADD COLUMN IF NOT EXISTS idProtagonistaElvitra INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS ExtraInfo VARCHAR(250) NULL;
-- Estadísticas manuales (FrmEstEquipos): a national-team competition (CompeticionesUID.idTipoEquipo 2), its 2026 season and a team.
INSERT IGNORE INTO CompeticionesUID (idCompeUnico, nbCompe, idDeporte, idTipoEquipo) VALUES (25002, 'Mundial SYTENEX', 1, 2);
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idDeporte, Temporada, idTipoCompe, idTipoEquipo, idCompeUnico) VALUES (25002, 'Mundial SYTENEX', 1, 2026, 1, 2, 25002);
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, Pais, idDeporte, abrEquipo, idTipoEquipo) VALUES (25001, 'Selección SYTENEX', 'ESP', 1, 'SSY', 2);
INSERT IGNORE INTO EquiposTemporadas (idCompe, idEquipo) VALUES (25002, 25001);
-- Trayectoria (FrmHis: a player's career, one row per season and team) and Palmares_Trayectoria, the view FrmHis
-- and FrmUtils list it through (same rows: FrmHis edits the idTrayectoria it lists).
CREATE TABLE IF NOT EXISTS Trayectoria (idTrayectoria INT NOT NULL PRIMARY KEY);
ALTER TABLE Trayectoria ADD COLUMN IF NOT EXISTS idProtagonista INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idElvitra INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idTipoEquipo INT NOT NULL DEFAULT 1, ADD COLUMN IF NOT EXISTS year INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS pais VARCHAR(10) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idEquipo INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idEqElvitra INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Equipo VARCHAR(150) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Division INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS TipoCompeticion INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idCompGs INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idCompElvitra INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS usrModif VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS NPJ INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS NGF INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS NGC INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS NTA INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS NTR INT NOT NULL DEFAULT 0;
CREATE OR REPLACE VIEW Palmares_Trayectoria AS
  SELECT idTrayectoria, idProtagonista, 6 AS idTipoProtagonista, year AS Year, idEquipo, '' AS ExtraInfo, idElvitra AS idProtagonistaElvitra,
         idEqElvitra AS idEquipoElvitra, idCompGs AS idCompeUnico, idCompElvitra AS idCompeElvitra, NPJ AS PartidosJugados,
         NGF AS GolesMarcados, NGC AS GolesEncajados, NTA AS TarjetasAmarillas, NTR AS TarjetasRojas
  FROM Trayectoria;
-- The catalogues FrmHis offers for a career row: divisions and championship types (of clubs, idTipoEquipo 1).
CREATE TABLE IF NOT EXISTS Palmares_Divisiones (idDivision INT NOT NULL PRIMARY KEY);
ALTER TABLE Palmares_Divisiones ADD COLUMN IF NOT EXISTS nbDivision VARCHAR(100) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Palmares_TipoCampeonato (idTipoCampeonato INT NOT NULL PRIMARY KEY);
ALTER TABLE Palmares_TipoCampeonato ADD COLUMN IF NOT EXISTS nbCampeonato VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idTipoEquipo INT NOT NULL DEFAULT 1;
INSERT IGNORE INTO Palmares_Divisiones (idDivision, nbDivision) VALUES (25001, 'Primera SYTENEX');
INSERT IGNORE INTO Palmares_TipoCampeonato (idTipoCampeonato, nbCampeonato, idTipoEquipo) VALUES (25001, 'Liga SYTENEX', 1);
-- Listados > jugadores no actualizados (FrmXmpWelrodor 1003) lists only the competitions of its fixed idCompeUnico set
-- (130 among them): competition 25003 of that unique id, with team 11001's 2026 statistics row.
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idDeporte, Temporada, idTipoCompe, idTipoEquipo, idCompeUnico) VALUES (25003, 'Copa Europa SYTENEX', 1, 2026, 2, 1, 130);
INSERT IGNORE INTO Palmares_Estadisticas_Equipos (idEquipo, Year, idCompeUnico, NPJ) VALUES (11001, 2026, 130, 1);
-- Títulos (FrmTitulos, level 99): the categories and types a title is filed under (the honours editors list type 1,
-- FrmPalJugadorInd types 2 and 3), and the category column it writes.
CREATE TABLE IF NOT EXISTS Palmares_TitulosCategorias (idCategoria INT NOT NULL PRIMARY KEY);
ALTER TABLE Palmares_TitulosCategorias ADD COLUMN IF NOT EXISTS nbCategoria VARCHAR(100) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Palmares_TitulosTipos (idTipoTitulo INT NOT NULL PRIMARY KEY);
ALTER TABLE Palmares_Titulos ADD COLUMN IF NOT EXISTS idCategoria INT NOT NULL DEFAULT 0;
INSERT IGNORE INTO Palmares_TitulosCategorias (idCategoria, nbCategoria) VALUES (25001, 'Categoría SYTENEX');
INSERT IGNORE INTO Palmares_TitulosTipos (idTipoTitulo) VALUES (1), (2), (3), (25001);
-- Trayectoria desde GSM (FrmXmpWelrodor 1006/1007): competition 25003 (unique id 130, of its list) has GSM season 25003, whose
-- squad (config/025_SYTENEX/gsm) is team 25801 = Club SYTENEX (25002); its career feed names league 25004 (Elvitra id 25004),
-- player 25001 (GSM id not yet known, -1) and player 25002 (GSM id 25902, the feed says 25999: mailed; palmarés complete).
ALTER TABLE Competiciones ADD COLUMN IF NOT EXISTS idSeasonGsm INT NOT NULL DEFAULT -1;
ALTER TABLE CompeticionesUID ADD COLUMN IF NOT EXISTS idCompeGSMUnico INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS bIncluirTrayectoriaGsm INT NOT NULL DEFAULT 0;
UPDATE Competiciones SET idSeasonGsm = 25003 WHERE idCompe = 25003;
INSERT IGNORE INTO CompeticionesUID (idCompeUnico, nbCompe, idDeporte, idCompeElvitra, bIncluirTrayectoriaGsm) VALUES (25004, 'Liga GSM SYTENEX', 1, 25004, 1);
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, Pais, idDeporte, abrEquipo, idTipoEquipo, idEquipoElvitra, idEquipoGsm) VALUES (25002, 'Club SYTENEX', 'ESP', 1, 'CSY', 1, 25002, 25801);
INSERT IGNORE INTO EquiposTemporadas (idCompe, idEquipo) VALUES (25003, 25002);
INSERT IGNORE INTO Jugadores (idJugador, nbJugador, ncJugador, Pais, idDeporte, idJugadorElvitra, idJugadorGSM) VALUES
  (25001, 'Gus', 'Gustavo Gómez', 'ESP', 1, 25001, -1), (25002, 'Dani', 'Daniel Díaz', 'ESP', 1, 25002, 25902);
INSERT IGNORE INTO Palmares_Actualizaciones (idTipoProtagonista, idProtagonista, FechaActualizacionPalmares) VALUES (6, 25002, '20260101');
-- Partidos de selección desde el F9 (FrmCargarPartidos): a national-team league with a played match (Elvitra game 25501,
-- config/025_SYTENEX/omo) between two national teams, and the player its line-up names; the columns the match rows take.
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, Pais, idDeporte, abrEquipo, idTipoEquipo) VALUES (25003, 'Rival SYTENEX', 'FRA', 1, 'RSY', 2);
INSERT IGNORE INTO CompeticionesUID (idCompeUnico, nbCompe, idDeporte, idTipoEquipo) VALUES (25005, 'Amistosos SYTENEX', 1, 2);
-- Caps from the F40 (ActualizarInternacionalidadesDesdeF40): a player's national team is his country's first-division
-- national side (25001), and his cumulative row (idCompeUnico -2, Year -1) counts among the national-team competitions.
UPDATE Equipos SET Division = 1 WHERE idEquipo = 25001;
INSERT IGNORE INTO CompeticionesUID (idCompeUnico, nbCompe, idDeporte, idTipoEquipo) VALUES (-2, 'Internacionalidades', 1, 2);
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idDeporte, Temporada, idTipoCompe, idTipoEquipo, idCompeUnico, idCompeElvitra, idSeasonElvitra)
  VALUES (25005, 'Amistosos SYTENEX', 1, 2026, 1, 2, 25005, 25005, 2026);
INSERT IGNORE INTO Calendario (idCompe, idCal, CodFase, Jornada, Fecha, idLoc, idVis, nbLoc, nbVis, ResLoc, ResVis, PenLoc, PenVis, idEstado, idCalElvitra)
  VALUES (25005, 25001, 0, 1, '20260610', 25001, 25003, 'Selección SYTENEX', 'Rival SYTENEX', 2, 1, 0, 0, 7, 25501);
INSERT IGNORE INTO Jugadores (idJugador, nbJugador, ncJugador, Pais, idDeporte, idJugadorElvitra) VALUES (25003, 'Sele', 'Sergio Selección', 'ESP', 1, 25003);
ALTER TABLE Palmares_Jugadores_Partidos ADD COLUMN IF NOT EXISTS idEquipo INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idTipoPartido INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS usrModif VARCHAR(100) NOT NULL DEFAULT '';
