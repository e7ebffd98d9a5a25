-- Part 021 OE_ALINEACIONES_MULTIDEPORTE_MYSQL: basketball / handball statistics pasted from web tables.
USE rallalin_allsports;

-- Competitions, teams, squads and the matches whose statistics are entered.
CREATE TABLE IF NOT EXISTS Competiciones (idCompe INT NOT NULL PRIMARY KEY);
ALTER TABLE Competiciones ADD COLUMN IF NOT EXISTS nbCompe VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idCompeUnico INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idTipoCompe INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idTipoEquipo INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS NJornadas INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Division INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS opcAgencia INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS FechaInicio VARCHAR(8) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS FechaFin VARCHAR(8) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS CompeticionesUID (idCompeUnico INT NOT NULL PRIMARY KEY);
ALTER TABLE CompeticionesUID ADD COLUMN IF NOT EXISTS nbCompe VARCHAR(150) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS CompeticionesFases (idCompe INT NOT NULL, CodFase INT NOT NULL, PRIMARY KEY (idCompe, CodFase));
ALTER TABLE CompeticionesFases ADD COLUMN IF NOT EXISTS TFases INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS NJornadas INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS NGrupos INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS TGrupos INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS GrupoInicio INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Conceptos (idTipo INT NOT NULL, idConcepto INT NOT NULL, PRIMARY KEY (idTipo, idConcepto));
ALTER TABLE Conceptos ADD COLUMN IF NOT EXISTS nbConcepto VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS abrConcepto VARCHAR(20) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS ConceptosDeportes (idDeporte INT NOT NULL, idTipo INT NOT NULL, idConcepto INT NOT NULL, PRIMARY KEY (idDeporte, idTipo, idConcepto));
ALTER TABLE ConceptosDeportes ADD COLUMN IF NOT EXISTS nbConcepto VARCHAR(100) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Equipos (idEquipo INT NOT NULL PRIMARY KEY);
ALTER TABLE Equipos ADD COLUMN IF NOT EXISTS nbEquipo VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS EquiposTemporadas (idCompe INT NOT NULL, idEquipo INT NOT NULL, PRIMARY KEY (idCompe, idEquipo));
CREATE TABLE IF NOT EXISTS Jugadores (idJugador INT NOT NULL PRIMARY KEY);
ALTER TABLE Jugadores ADD COLUMN IF NOT EXISTS nbJugador VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS ncJugador VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS webJugador VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idEquipo INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Dorsal VARCHAR(10) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idDemarcacion INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS JugadoresTemporadas (idCompe INT NOT NULL, idJugador INT NOT NULL, PRIMARY KEY (idCompe, idJugador));
ALTER TABLE JugadoresTemporadas ADD COLUMN IF NOT EXISTS idEquipo INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Dorsal VARCHAR(10) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Calendario (idCompe INT NOT NULL, idCal INT NOT NULL, PRIMARY KEY (idCompe, idCal));
ALTER TABLE Calendario ADD COLUMN IF NOT EXISTS CodFase INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Jornada INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Grupo VARCHAR(10) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Orden INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Fecha VARCHAR(8) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Hora VARCHAR(5) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS FechaNBA VARCHAR(20) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idCalDavis INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idLoc INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idVis INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS nbLoc VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS nbVis VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idLoc2 INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idVis2 INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS nbLoc2 VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS nbVis2 VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS PaisLoc VARCHAR(10) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS PaisVis VARCHAR(10) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS PaisLoc2 VARCHAR(10) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS PaisVis2 VARCHAR(10) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS ResLoc INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS ResVis INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS ResL1 INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS ResL2 INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idEstado INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS GSDirecto INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Maquinas (nbMaquina VARCHAR(50) NOT NULL PRIMARY KEY);
ALTER TABLE Maquinas ADD COLUMN IF NOT EXISTS DiscoDat VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Servidor INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Transmisor INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idMaquina INT NOT NULL DEFAULT 0;

-- Statistics: C001-C100 are the configured statistics (Fichas_OD_Estadisticas.nbCampo), summed into the totals.
CREATE TABLE IF NOT EXISTS Estadisticas_OD_Jugadores_Partidos (idCompe INT NOT NULL, idCal INT NOT NULL, idEquipo INT NOT NULL,
  idJugador INT NOT NULL, PRIMARY KEY (idCompe, idCal, idEquipo, idJugador));
CREATE TABLE IF NOT EXISTS Estadisticas_OD_Jugadores_Acumuladas (idCompe INT NOT NULL, idEquipo INT NOT NULL, idJugador INT NOT NULL,
  PRIMARY KEY (idCompe, idEquipo, idJugador));
CREATE TABLE IF NOT EXISTS Estadisticas_OD_Equipos_Partidos (idCompe INT NOT NULL, idCal INT NOT NULL, idEquipo INT NOT NULL,
  PRIMARY KEY (idCompe, idCal, idEquipo));
CREATE TABLE IF NOT EXISTS Estadisticas_OD_Equipos_Acumuladas (idCompe INT NOT NULL, idEquipo INT NOT NULL, PRIMARY KEY (idCompe, idEquipo));
ALTER TABLE Estadisticas_OD_Jugadores_Partidos ADD COLUMN IF NOT EXISTS idTipoJugador INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idLoc INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idVis INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Jornada INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS CodFase INT NOT NULL DEFAULT 0;
ALTER TABLE Estadisticas_OD_Jugadores_Acumuladas ADD COLUMN IF NOT EXISTS idTipoJugador INT NOT NULL DEFAULT 0;
ALTER TABLE Estadisticas_OD_Equipos_Partidos ADD COLUMN IF NOT EXISTS Jornada INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS CodFase INT NOT NULL DEFAULT 0;

-- C001 ... C100 in the four tables (NOT NULL DEFAULT 0: the totals add every column; C001, C002, C020 may stand already).
DELIMITER //
BEGIN NOT ATOMIC
  FOR t IN (SELECT 'Estadisticas_OD_Jugadores_Partidos' AS n UNION SELECT 'Estadisticas_OD_Jugadores_Acumuladas'
            UNION SELECT 'Estadisticas_OD_Equipos_Partidos' UNION SELECT 'Estadisticas_OD_Equipos_Acumuladas') DO
    FOR i IN 1..100 DO
      EXECUTE IMMEDIATE CONCAT('ALTER TABLE ', t.n, ' ADD COLUMN IF NOT EXISTS C', LPAD(i, 3, '0'), ' INT NOT NULL DEFAULT 0');
      IF i IN (1, 2, 20) THEN
        EXECUTE IMMEDIATE CONCAT('ALTER TABLE ', t.n, ' ALTER COLUMN C', LPAD(i, 3, '0'), ' SET DEFAULT 0');
      END IF;
    END FOR;
  END FOR;
END //
DELIMITER ;

-- The grid layout of each sport's statistics and the web-table columns pasted into it, per competition (idCompeUnico).
CREATE TABLE IF NOT EXISTS Fichas_OD_Estadisticas (id INT NOT NULL PRIMARY KEY);
ALTER TABLE Fichas_OD_Estadisticas ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idTipoJugador INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS nbCampo VARCHAR(30) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS nbDescri VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS abrDescri VARCHAR(30) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS ColumnaGrid INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS ColumnaAncho INT NOT NULL DEFAULT 30, ADD COLUMN IF NOT EXISTS TipoCampo INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Visible INT NOT NULL DEFAULT 1;
CREATE TABLE IF NOT EXISTS Fichas_OD_Compe (idCompeUnico INT NOT NULL PRIMARY KEY);
ALTER TABLE Fichas_OD_Compe ADD COLUMN IF NOT EXISTS idColumnasWeb INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Fichas_OD_Estadisticas_W (id INT NOT NULL AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE Fichas_OD_Estadisticas_W ADD COLUMN IF NOT EXISTS idColumnasWeb INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idTipoEstadisticas INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idTipoJugador INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS nbDescri VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS abrDescri VARCHAR(30) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS ColumnaGrid VARCHAR(20) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS ColumnaGridWeb INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS ColumnaWebAncho INT NOT NULL DEFAULT 40, ADD COLUMN IF NOT EXISTS TipoDatos INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Separador VARCHAR(5) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idEstado INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Fichas_OD_Config (idColumnasWeb INT NOT NULL, idTipoEstadisticas INT NOT NULL, idTipoJugador INT NOT NULL,
  PRIMARY KEY (idColumnasWeb, idTipoEstadisticas, idTipoJugador));
ALTER TABLE Fichas_OD_Config ADD COLUMN IF NOT EXISTS DatosEquipo INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS TotalesUltimaFila INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS DesplazarUltimaFila INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS DesplazarNumeroVeces INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS DesplazarDesdeColumna INT NOT NULL DEFAULT -1, ADD COLUMN IF NOT EXISTS DesplazarHastaColumna INT NOT NULL DEFAULT -1;

-- The ranking table RKG writes for the competition (XML library: Servicios -> ClasificacionesXml).
CREATE TABLE IF NOT EXISTS Servicios (idServicio INT NOT NULL PRIMARY KEY);
ALTER TABLE Servicios ADD COLUMN IF NOT EXISTS idCompe INT, ADD COLUMN IF NOT EXISTS siglasProducto VARCHAR(10),
  ADD COLUMN IF NOT EXISTS idTabla INT, ADD COLUMN IF NOT EXISTS idEquipo INT;
CREATE TABLE IF NOT EXISTS ClasificacionesXml (idTabla INT NOT NULL PRIMARY KEY);
ALTER TABLE ClasificacionesXml ADD COLUMN IF NOT EXISTS nbTabla VARCHAR(100), ADD COLUMN IF NOT EXISTS idProtagonista INT,
  ADD COLUMN IF NOT EXISTS idTipoOrden INT, ADD COLUMN IF NOT EXISTS OrderBy VARCHAR(30), ADD COLUMN IF NOT EXISTS NumeroItems INT;
CREATE TABLE IF NOT EXISTS ClasificacionesXmlDetalle (idTabla INT NOT NULL, idDetalle INT NOT NULL, PRIMARY KEY (idTabla, idDetalle));
ALTER TABLE ClasificacionesXmlDetalle ADD COLUMN IF NOT EXISTS Columna VARCHAR(30), ADD COLUMN IF NOT EXISTS SeccionXml VARCHAR(30),
  ADD COLUMN IF NOT EXISTS chkFlow INT;

-- Rows: basketball league 2101 (web columns 2101) with match 1 Madrid 80 - 75 Barcelona (match 3: no quarter results),
-- handball league 2102.
INSERT IGNORE INTO Conceptos (idTipo, idConcepto, nbConcepto, abrConcepto) VALUES (4, 3, 'Baloncesto Masculino', 'BC'), (4, 4, 'Balonmano Masculino', 'BM');
INSERT IGNORE INTO ConceptosDeportes (idDeporte, idTipo, idConcepto, nbConcepto) VALUES (0, 8, 7, 'FINALIZADO');
INSERT IGNORE INTO CompeticionesUID (idCompeUnico, nbCompe, idDeporte) VALUES (2101, 'LIGA ALINEACIONES 21', 3), (2103, 'COPA ALINEACIONES 21', 3),
  (2102, 'LIGA BALONMANO 21', 4);
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idDeporte, idCompeUnico, idTipoCompe, idTipoEquipo, NJornadas, Division, opcAgencia, FechaInicio, FechaFin) VALUES
  (2101, 'Liga Alineaciones 21', 3, 2101, 1, 1, 2, 1, 0, '20240901', '20250601'),
  (2102, 'Liga Balonmano 21', 4, 2102, 1, 1, 2, 1, 0, '20240901', '20250601');
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, idDeporte) VALUES (2101, 'Madrid 21', 3), (2102, 'Barcelona 21', 3), (2103, 'Granollers 21', 4);
INSERT IGNORE INTO EquiposTemporadas (idCompe, idEquipo) VALUES (2101, 2101), (2101, 2102), (2102, 2103);
INSERT IGNORE INTO Jugadores (idJugador, nbJugador, ncJugador, webJugador, idDeporte, idEquipo, Dorsal) VALUES
  (210101, 'Sergio Llull', 'LLULL', '', 3, 2101, '23'), (210102, 'Facundo Campazzo', 'CAMPAZZO', '', 3, 2101, '7'),
  (210103, 'Walter Tavares', 'TAVARES', '', 3, 2101, '22'), (210104, 'Mario Hezonja', 'HEZONJA', '', 3, 2101, '11'),
  (210105, 'Dzanan Musa', 'MUSA', '', 3, 2101, '8'), (210106, 'Andres Feliz', 'FELIZ', '', 3, 2101, '2'),
  (210201, 'Nico Laprovittola', 'LAPRO', '', 3, 2102, '20'), (210301, 'Adria Figueras', 'FIGUERAS', '', 4, 2103, '9');
INSERT IGNORE INTO Jugadores (idJugador, nbJugador, ncJugador, idDeporte, idEquipo, Dorsal, idDemarcacion) VALUES (210302, 'Gonzalo Perez', 'PEREZ', 4, 2103, '1', 1);
INSERT IGNORE INTO JugadoresTemporadas (idCompe, idJugador, idEquipo, Dorsal) VALUES
  (2101, 210101, 2101, '23'), (2101, 210102, 2101, '7'), (2101, 210103, 2101, '22'), (2101, 210104, 2101, '11'),
  (2101, 210105, 2101, '8'), (2101, 210201, 2102, '20'), (2102, 210301, 2103, '9');
INSERT IGNORE INTO JugadoresTemporadas (idCompe, idJugador, idEquipo, Dorsal) VALUES (2102, 210302, 2103, '1');
INSERT IGNORE INTO Calendario (idCompe, idCal, CodFase, Jornada, Fecha, Hora, idLoc, idVis, nbLoc, nbVis, ResLoc, ResVis, ResL1, ResL2, idEstado) VALUES
  (2101, 1, 0, 1, '20241005', '18:00', 2101, 2102, 'Madrid 21', 'Barcelona 21', 80, 75, 20, 18, 7),
  (2101, 2, 0, 2, '20241012', '18:00', 2102, 2101, 'Barcelona 21', 'Madrid 21', 0, 0, 0, 0, 0),
  (2101, 3, 0, 1, '20241006', '18:00', 2102, 2101, 'Barcelona 21', 'Madrid 21', 70, 72, 0, 0, 7);
INSERT IGNORE INTO Maquinas (nbMaquina, DiscoDat, Servidor, Transmisor, idMaquina) VALUES ('TRANSMISOR21', 'c:', 0, 1, 21), ('REMOTO21', 'REMOTO', 0, 1, 22);

-- Basketball grid (idTipoJugador 0): 0-1 arrows, 2 name, 3 starter, 4 minutes, 5 2-pt, 6 3-pt, 7 free throws, 8 points,
-- 9 points against (teams), 10 games played (teams). TipoCampo: -1 name, 1 team only, 2 player only, 3 both.
INSERT IGNORE INTO Fichas_OD_Estadisticas (id, idDeporte, idTipoJugador, nbCampo, nbDescri, abrDescri, ColumnaGrid, ColumnaAncho, TipoCampo, Visible) VALUES
  (2101, 3, 0, 'NombreJugador', 'Jugador', 'Jugador', 2, 150, -1, 1), (2102, 3, 0, 'C003', 'Titular', 'Tit', 3, 30, 2, 1),
  (2103, 3, 0, 'C002', 'Minutos', 'Min', 4, 50, 2, 1), (2104, 3, 0, 'C004', 'Tiros de 2', 'T2', 5, 30, 3, 1),
  (2105, 3, 0, 'C006', 'Tiros de 3', 'T3', 6, 30, 3, 1), (2106, 3, 0, 'C008', 'Tiros libres', 'TL', 7, 30, 3, 1),
  (2107, 3, 0, 'C019', 'Puntos', 'Pts', 8, 30, 3, 1), (2108, 3, 0, 'C020', 'Puntos en contra', 'PC', 9, 30, 3, 1),
  (2109, 3, 0, 'C001', 'Partidos jugados', 'PJ', 10, 30, 1, 1);
-- Handball: players (0) 2 name, 3 games (C001), 4 goals (C003), 5-10 goals by kind (C005 ... C015);
-- goalkeepers (1) 2 name, 3 saves (C024), 4 shots faced (C025), 5-23 saves / shots / goals by kind (C026 ... C044).
INSERT IGNORE INTO Fichas_OD_Estadisticas (id, idDeporte, idTipoJugador, nbCampo, nbDescri, abrDescri, ColumnaGrid, ColumnaAncho, TipoCampo) VALUES
  (2120, 4, 0, 'NombreJugador', 'Jugador', 'Jugador', 2, 150, -1), (2140, 4, 1, 'NombreJugador', 'Portero', 'Portero', 2, 150, -1);
INSERT IGNORE INTO Fichas_OD_Estadisticas (id, idDeporte, idTipoJugador, nbCampo, nbDescri, abrDescri, ColumnaGrid, ColumnaAncho, TipoCampo)
  SELECT 2120 + seq, 4, 0, CONCAT('C', LPAD(seq, 3, '0')), CONCAT('Dato ', seq), CONCAT('C', seq), 3 + (seq - 1) DIV 2, 30, 3 FROM seq_1_to_15_step_2;
INSERT IGNORE INTO Fichas_OD_Estadisticas (id, idDeporte, idTipoJugador, nbCampo, nbDescri, abrDescri, ColumnaGrid, ColumnaAncho, TipoCampo)
  SELECT 2140 + seq, 4, 1, CONCAT('C', LPAD(seq, 3, '0')), CONCAT('Dato ', seq), CONCAT('C', seq), seq - 21, 30, 3 FROM seq_24_to_44;
INSERT IGNORE INTO Fichas_OD_Compe (idCompeUnico, idColumnasWeb) VALUES (2101, 2101);
-- The web table: Jugador ("APELLIDO, Nombre"), Tit, Min (mm:ss), T2, T3, TL, Pts, PJ; the same for match (2) and accumulated (1).
INSERT IGNORE INTO Fichas_OD_Estadisticas_W (id, idColumnasWeb, idTipoEstadisticas, idTipoJugador, nbDescri, abrDescri, ColumnaGrid, ColumnaGridWeb, ColumnaWebAncho, TipoDatos, Separador) VALUES
  (2101, 2101, 2, 0, 'Jugador', 'Jugador', '2', 0, 150, 1, ','), (2102, 2101, 2, 0, 'Titular', 'Tit', '3', 1, 30, 0, ''),
  (2103, 2101, 2, 0, 'Minutos', 'Min', '4', 2, 50, 5, ':'), (2104, 2101, 2, 0, 'T2', 'T2', '5', 3, 30, 0, ''),
  (2105, 2101, 2, 0, 'T3', 'T3', '6', 4, 30, 0, ''), (2106, 2101, 2, 0, 'TL', 'TL', '7', 5, 30, 0, ''),
  (2107, 2101, 2, 0, 'Puntos', 'Pts', '8', 6, 30, 0, ''), (2108, 2101, 2, 0, 'Partidos', 'PJ', '10', 7, 30, 0, ''),
  (2111, 2101, 1, 0, 'Jugador', 'Jugador', '2', 0, 150, 1, ','), (2112, 2101, 1, 0, 'Titular', 'Tit', '3', 1, 30, 0, ''),
  (2113, 2101, 1, 0, 'Minutos', 'Min', '4', 2, 50, 5, ':'), (2114, 2101, 1, 0, 'T2', 'T2', '5', 3, 30, 0, ''),
  (2115, 2101, 1, 0, 'T3', 'T3', '6', 4, 30, 0, ''), (2116, 2101, 1, 0, 'TL', 'TL', '7', 5, 30, 0, ''),
  (2117, 2101, 1, 0, 'Puntos', 'Pts', '8', 6, 30, 0, ''), (2118, 2101, 1, 0, 'Partidos', 'PJ', '10', 7, 30, 0, '');
-- Last pasted row = team totals; shift it 1 column right (the web's totals row has no starter column).
INSERT IGNORE INTO Fichas_OD_Config (idColumnasWeb, idTipoEstadisticas, idTipoJugador, DatosEquipo, TotalesUltimaFila, DesplazarUltimaFila, DesplazarNumeroVeces) VALUES
  (2101, 1, 0, 0, 1, 0, 0), (2101, 2, 0, 0, 1, 0, 0);
-- Handball league 2102 (web columns 2102): the goalkeepers' season table, "saves/shots" per kind in one cell, last row the team's.
INSERT IGNORE INTO Fichas_OD_Compe (idCompeUnico, idColumnasWeb) VALUES (2102, 2102);
INSERT IGNORE INTO Fichas_OD_Estadisticas_W (id, idColumnasWeb, idTipoEstadisticas, idTipoJugador, nbDescri, abrDescri, ColumnaGrid, ColumnaGridWeb, ColumnaWebAncho, TipoDatos, Separador) VALUES
  (2121, 2102, 1, 1, 'Portero', 'Portero', '2', 0, 150, 1, ','), (2122, 2102, 1, 1, 'Paradas / Lanzamientos', 'Par/Lan', '3,4', 1, 50, 10, '/'),
  (2123, 2102, 1, 1, '7 metros', '7m', '5,6', 2, 50, 10, '/'), (2124, 2102, 1, 1, 'Extremo', 'Ext', '7,8', 3, 50, 10, '/'),
  (2125, 2102, 1, 1, 'Contraataque', 'CA', '9,10', 4, 50, 10, '/');
INSERT IGNORE INTO Fichas_OD_Config (idColumnasWeb, idTipoEstadisticas, idTipoJugador, DatosEquipo, TotalesUltimaFila, DesplazarUltimaFila, DesplazarNumeroVeces) VALUES
  (2102, 1, 1, 0, 1, 0, 0);
INSERT IGNORE INTO Servicios (idServicio, idCompe, siglasProducto, idTabla, idEquipo) VALUES (2101, 2101, 'DCF', 2101, 0);
INSERT IGNORE INTO ClasificacionesXml (idTabla, nbTabla, idProtagonista, idTipoOrden, OrderBy, NumeroItems) VALUES (2101, 'MAXIMOS ANOTADORES 21', 2, 2, 'C019', 10);
INSERT IGNORE INTO ClasificacionesXmlDetalle (idTabla, idDetalle, Columna, SeccionXml, chkFlow) VALUES (2101, 1, 'C019', 'PUN', 0), (2101, 2, 'C002', 'MIN', 0);
