-- 036_DRATEREX (DRATEREX.exe, the Illustrator graphics): the tables and columns its jobs read and write, and the
-- rows they run on. LaLiga 2022-23 in Garbeto: competition 36023 (Elvitra 23, season 2022), four teams 36001-36004
-- (Elvitra 3601-3604), round 1 played, round 2 on 2023-03-04 (played) and 2023-03-05 (to play).
USE rallalin_allsports;

ALTER TABLE Equipos ADD COLUMN IF NOT EXISTS Provincia VARCHAR(50) NOT NULL DEFAULT '';

-- Per-match figures of each team (AS standings' extra columns, Leer_Clasificacion_Resto).
CREATE TABLE IF NOT EXISTS PartidosFutbol (
  idCalElvitra INT NOT NULL, idEquipoElvitra INT NOT NULL, idCompeElvitra INT, idSeasonElvitra INT,
  GolesMarcados_1P INT, GolesMarcados_2P INT, GolesMarcados_Cabeza INT, GolesMarcados_Falta INT, GolesMarcados_Estrategia INT,
  GolesEncajados_1P INT, GolesEncajados_2P INT, GolesEncajados_Cabeza INT, GolesEncajados_Falta INT, GolesEncajados_Estrategia INT,
  PenaltisFavor_Lanzados INT, PenaltisFavor_Marcados INT, PenaltisContra_Lanzados INT, PenaltisContra_Marcados INT,
  TarjetasAmarillas INT, TarjetasAmarillasRival INT, TarjetasRojas INT, TarjetasRojasRival INT,
  PRIMARY KEY (idCalElvitra, idEquipoElvitra));

INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idCompeUnico, Temporada, idDeporte, idTipoCompe, idTipoEquipo, Division,
  PuntosGanar, PuntosEmpatar, PuntosPerder, NJornadas, idTipoClasificacion, idCompeElvitra, idSeasonElvitra, idEstado) VALUES
  (36023, 'Primera División', 36023, 2022, 1, 1, 1, 1, 3, 1, 0, 2, 1, 23, 2022, 0);
INSERT IGNORE INTO CompeticionesFases (idCompe, CodFase, TFases, NJornadas) VALUES (36023, 1, 3, 2);
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, Grupo, Pais, idEquipoElvitra, idDeporte, abrEquipo) VALUES
  (36001, 'Club Atlético Arlanza', '', 'ESP', 3601, 1, 'ARL'), (36002, 'Real Bernesga', '', 'ESP', 3602, 1, 'BER'),
  (36003, 'Cea Club de Fútbol', '', 'ESP', 3603, 1, 'CEA'), (36004, 'Deporte Duratón', '', 'ESP', 3604, 1, 'DUR');
INSERT IGNORE INTO Calendario (idCompe, idCal, CodFase, Jornada, Grupo, idLoc, idVis, nbLoc, nbVis, ResLoc, ResVis, idEstado, idCalElvitra, Fecha, Hora) VALUES
  (36023, 1, 1, 1, '', 36001, 36002, 'Arlanza', 'Bernesga', 2, 0, 7, 360011, '20230225', '1800'),
  (36023, 2, 1, 1, '', 36003, 36004, 'Cea', 'Duratón', 1, 1, 7, 360012, '20230226', '2100'),
  (36023, 3, 1, 2, '', 36002, 36003, 'Bernesga', 'Cea', 3, 1, 7, 360021, '20230304', '1615'),
  (36023, 4, 1, 2, '', 36004, 36001, 'Duratón', 'Arlanza', 0, 0, 0, 360022, '20230305', '2100');
-- The full page's round figures and team rankings (frmWelrodorLio2024_ESP_PaginaCompleta) read these per round.
ALTER TABLE PartidosFutbol ADD COLUMN IF NOT EXISTS Jornada INT, ADD COLUMN IF NOT EXISTS RematesRealizados INT,
  ADD COLUMN IF NOT EXISTS FaltasCometidas INT, ADD COLUMN IF NOT EXISTS Paradas INT;
INSERT INTO PartidosFutbol (idCalElvitra, idEquipoElvitra, idCompeElvitra, idSeasonElvitra, GolesMarcados_1P, GolesMarcados_2P,
  GolesEncajados_1P, GolesEncajados_2P, TarjetasAmarillas, TarjetasAmarillasRival, TarjetasRojas, TarjetasRojasRival, PenaltisFavor_Lanzados,
  Jornada, RematesRealizados, FaltasCometidas, Paradas) VALUES
  (360011, 3601, 23, 2022, 1, 1, 0, 0, 2, 3, 0, 0, 1, 1, 12, 10, 3), (360011, 3602, 23, 2022, 0, 0, 1, 1, 3, 2, 0, 0, 0, 1, 8, 14, 5),
  (360012, 3603, 23, 2022, 0, 1, 1, 0, 1, 1, 0, 1, 0, 1, 9, 11, 2), (360012, 3604, 23, 2022, 1, 0, 0, 1, 1, 1, 1, 0, 1, 1, 7, 13, 4),
  (360021, 3602, 23, 2022, 2, 1, 0, 1, 0, 4, 0, 0, 1, 2, 15, 9, 1), (360021, 3603, 23, 2022, 0, 1, 2, 1, 4, 0, 0, 0, 0, 2, 6, 12, 6)
  ON DUPLICATE KEY UPDATE Jornada = VALUES(Jornada), RematesRealizados = VALUES(RematesRealizados), FaltasCometidas = VALUES(FaltasCometidas),
  Paradas = VALUES(Paradas), PenaltisFavor_Lanzados = VALUES(PenaltisFavor_Lanzados);
-- Match states (ConceptosDeportes idTipo 8) that the menus load.
INSERT IGNORE INTO ConceptosDeportes (idDeporte, idTipo, idConcepto, nbConcepto) VALUES
  (0, 8, 0, 'Sin jugar'), (0, 8, 1, 'En juego'), (0, 8, 7, 'Finalizado');

-- The client the AS standings go to by FTP (frmFTP, default 1396): the FTP server on this machine (pyftpdlib).
ALTER TABLE Clientes ADD COLUMN IF NOT EXISTS Envio_ftp_Host VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Envio_ftp_Usuario VARCHAR(50) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Envio_ftp_Password VARCHAR(50) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Envio_ftp_Directorio VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Envio_ftp_Puerto VARCHAR(10) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Envio_ftp_Cuenta VARCHAR(50) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Envio_ftp_Passive INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS emailErrorAdd VARCHAR(100) NOT NULL DEFAULT '';
INSERT IGNORE INTO Clientes (idCliente, nbCliente, idTipoEnvio, Envio_ftp_Host, Envio_ftp_Usuario, Envio_ftp_Password, Envio_ftp_Directorio,
  Envio_ftp_Puerto, Envio_ftp_Passive, emailErrorAdd) VALUES
  (1396, 'Diario AS', 1, 'localhost:2136', 'drasara', 'drasara', 'as', '2136', 1, 'as@localhost');

-- Which grid columns go to the AS standings' txt and graphic (frmAs_ESP; idGrafico 2, idPlantilla = the option, 4 = 1st division).
CREATE TABLE IF NOT EXISTS Graficos_Equivalencias (idGrafico INT NOT NULL, idPlantilla INT NOT NULL, nbDataGrid VARCHAR(50) NOT NULL,
  nbColumnDataGrid VARCHAR(50) NOT NULL, idColumnDataGrid INT, idGrabar INT, idEstado INT, nbColumnGrafico VARCHAR(50),
  PRIMARY KEY (idGrafico, idPlantilla, nbDataGrid, nbColumnDataGrid));
INSERT IGNORE INTO Graficos_Equivalencias (idGrafico, idPlantilla, nbDataGrid, nbColumnDataGrid, idColumnDataGrid, idGrabar, idEstado, nbColumnGrafico) VALUES
  (2, 4, 'dgvCLF', 'PTO', 0, 0, 1, 'PTO'), (2, 4, 'dgvCLF', 'EQU', 1, 0, 1, 'EQU'), (2, 4, 'dgvCLF', 'PUN', 2, 0, 1, 'PUN'),
  (2, 4, 'dgvCLF', 'PJ', 3, 0, 1, 'PJ'), (2, 4, 'dgvCLF', 'GF_TOT', 4, 0, 1, 'GF_TOT');

-- Foreign leagues (2024 menu, FrmWelrodorLio2024_LigasEXT): the English league (Elvitra 8), teams by Elvitra id.
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, Grupo, Pais, idEquipoElvitra, idDeporte, abrEquipo) VALUES
  (36011, 'Aire United', '', 'ING', 3611, 1, 'AIR'), (36012, 'Bure Rovers', '', 'ING', 3612, 1, 'BUR'),
  (36013, 'Cam Town', '', 'ING', 3613, 1, 'CAM'), (36014, 'Dee Athletic', '', 'ING', 3614, 1, 'DEE');
-- Groups of 4 (frmWelrodorLio_2024_Grupos): the Europa League 2022 (Elvitra 6), its name for the graphic; groups from the OMO feeds.
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idCompeUnico, Temporada, idDeporte, idTipoCompe, idTipoEquipo, Division,
  PuntosGanar, PuntosEmpatar, PuntosPerder, NJornadas, idTipoClasificacion, idCompeElvitra, idSeasonElvitra, idEstado) VALUES
  (36006, 'Europa League', 36006, 2022, 1, 2, 1, 0, 3, 1, 0, 6, 1, 6, 2022, 0);

-- Basketball (2024 menu, frmWelrodorLio2024_Baloncesto): the ACB (idCompeUnico 6200) in Garbeto, its standings after round 1
-- (Clasificacion, as QUABEFEN leaves it) and its calendar; round 2 on 2023-03-05.
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idCompeUnico, Temporada, idDeporte, idTipoCompe, idTipoEquipo, Division,
  PuntosGanar, PuntosEmpatar, PuntosPerder, NJornadas, idTipoClasificacion, idCompeElvitra, idSeasonElvitra, idEstado) VALUES
  (36200, 'Liga ACB', 6200, 2022, 3, 1, 1, 1, 2, 0, 1, 2, 1, 0, 2022, 0);
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, Grupo, Pais, idEquipoElvitra, idDeporte, abrEquipo) VALUES
  (36201, 'Ebro Basket', '', 'ESP', 0, 3, 'EBR'), (36202, 'Tajo Baloncesto', '', 'ESP', 0, 3, 'TAJ'),
  (36203, 'Duero Club', '', 'ESP', 0, 3, 'DUE'), (36204, 'Miño Básquet', '', 'ESP', 0, 3, 'MIÑ');
INSERT IGNORE INTO Calendario (idCompe, idCal, CodFase, Jornada, Grupo, idLoc, idVis, nbLoc, nbVis, ResLoc, ResVis, idEstado, idCalElvitra, Fecha, Hora) VALUES
  (36200, 1, 1, 1, '', 36201, 36202, 'Ebro Basket', 'Tajo Baloncesto', 88, 80, 7, 0, '20230225', '1800'),
  (36200, 2, 1, 1, '', 36203, 36204, 'Duero Club', 'Miño Básquet', 70, 75, 7, 0, '20230226', '1230'),
  (36200, 3, 1, 2, '', 36202, 36203, 'Tajo Baloncesto', 'Duero Club', 91, 85, 7, 0, '20230305', '1230'),
  (36200, 4, 1, 2, '', 36204, 36201, 'Miño Básquet', 'Ebro Basket', 0, 0, 0, 0, '20230305', '1800');
-- Clasificacion has no key: the rows are laid afresh on each load.
DELETE FROM Clasificacion WHERE idCompe IN (36200, 36180, 36181);
INSERT IGNORE INTO Clasificacion (idCompe, CodFase, Jornada, idEquipo, Puesto, Grupo, NPuntos, NPartidosJugados, NPartidosGanados,
  NPartidosEmpatados, NPartidosPerdidos, NGolesAFavor, NGolesEnContra, idDeporte, Temporada) VALUES
  (36200, 1, 1, 36201, 1, '', 2, 1, 1, 0, 0, 88, 80, 3, 2022), (36200, 1, 1, 36204, 2, '', 2, 1, 1, 0, 0, 75, 70, 3, 2022),
  (36200, 1, 1, 36203, 3, '', 1, 1, 0, 0, 1, 70, 75, 3, 2022), (36200, 1, 1, 36202, 4, '', 1, 1, 0, 0, 1, 80, 88, 3, 2022);

-- Full page (frmWelrodorLio2024_ESP_PaginaCompleta): the two 1ª RFEF groups (idCompeUnico 2180, 2181) in Garbeto, round 1 played.
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idCompeUnico, Temporada, idDeporte, idTipoCompe, idTipoEquipo, Division,
  PuntosGanar, PuntosEmpatar, PuntosPerder, NJornadas, idTipoClasificacion, idCompeElvitra, idSeasonElvitra, idEstado) VALUES
  (36180, '1ª RFEF Grupo 1', 2180, 2022, 1, 1, 1, 3, 3, 1, 0, 2, 1, 0, 2022, 0), (36181, '1ª RFEF Grupo 2', 2181, 2022, 1, 1, 1, 3, 3, 1, 0, 2, 1, 0, 2022, 0);
INSERT IGNORE INTO Calendario (idCompe, idCal, CodFase, Jornada, Grupo, idLoc, idVis, nbLoc, nbVis, ResLoc, ResVis, idEstado, idCalElvitra, Fecha, Hora) VALUES
  (36180, 1, 1, 1, '', 36001, 36002, 'Arlanza', 'Bernesga', 1, 0, 7, 0, '20230226', '1200'),
  (36180, 2, 1, 2, '', 36002, 36001, 'Bernesga', 'Arlanza', 0, 0, 0, 0, '20230305', '1200'),
  (36181, 1, 1, 1, '', 36011, 36012, 'Aire', 'Bure', 2, 2, 7, 0, '20230226', '1700'),
  (36181, 2, 1, 2, '', 36012, 36011, 'Bure', 'Aire', 0, 0, 0, 0, '20230305', '1700');
INSERT IGNORE INTO Clasificacion (idCompe, CodFase, Jornada, idEquipo, Puesto, Grupo, NPuntos, NPartidosJugados, NPartidosGanados,
  NPartidosEmpatados, NPartidosPerdidos, NGolesAFavor, NGolesEnContra, idDeporte, Temporada) VALUES
  (36180, 1, 1, 36001, 1, '', 3, 1, 1, 0, 0, 1, 0, 1, 2022), (36180, 1, 1, 36002, 2, '', 0, 1, 0, 0, 1, 0, 1, 1, 2022),
  (36181, 1, 1, 36011, 1, '', 1, 1, 0, 1, 0, 2, 2, 1, 2022), (36181, 1, 1, 36012, 2, '', 1, 1, 0, 1, 0, 2, 2, 1, 2022);

-- Motor (2024 menu, frmWelrodorLio2024_Motor): the Grand Prix name of the OMO calendar's country (MR6 <country>).
INSERT IGNORE INTO Paises (Pais, nbPais, nbPaisINT) VALUES ('SAU', 'Arabia Saudí', 'Saudi Arabia');
-- AS paper 2022-23 (FrmAs2022_futbol): the booked players of round 1 (OMO F9), named from Garbeto by their Elvitra id.
INSERT IGNORE INTO Jugadores (idJugador, nbJugador, idDeporte, idJugadorElvitra) VALUES
  (36101, 'Arlanza Uno', 1, 360101), (36102, 'Iker Bernal', 1, 360201), (36103, 'Mario Lanza', 1, 360203), (36104, 'Duratón Cuatro', 1, 360401);
-- AS third division (frmMenuAs Button2, FrmAS_Clasificaciones): list 36600 of type 4 holding group 36601, round 1 played.
INSERT IGNORE INTO Listas (idLista, nbLista, idTipoLista) VALUES (36600, 'Tercera División', 4);
INSERT INTO Listas_Items (idLista, idItem) SELECT 36600, 36601 FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM Listas_Items WHERE idLista = 36600);
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idCompeUnico, Temporada, idDeporte, idTipoCompe, idTipoEquipo, Division,
  PuntosGanar, PuntosEmpatar, PuntosPerder, NJornadas, idTipoClasificacion, idCompeElvitra, idSeasonElvitra, idEstado) VALUES
  (36601, 'Tercera División Grupo 1', 36601, 2022, 1, 1, 1, 4, 3, 1, 0, 1, 1, 0, 2022, 0);
INSERT IGNORE INTO CompeticionesFases (idCompe, CodFase, TFases, NJornadas) VALUES (36601, 1, 3, 1);
INSERT IGNORE INTO Calendario (idCompe, idCal, CodFase, Jornada, Grupo, idLoc, idVis, nbLoc, nbVis, ResLoc, ResVis, idEstado, idCalElvitra, Fecha, Hora) VALUES
  (36601, 1, 1, 1, '', 36001, 36002, 'Arlanza', 'Bernesga', 1, 2, 7, 0, '20230226', '1200'),
  (36601, 2, 1, 1, '', 36003, 36004, 'Cea', 'Duratón', 3, 0, 7, 0, '20230226', '1700');


-- 036d: the 2015 menu's basketball and other sports (frmMenuWelrodorLio2015). Euroleague 36801 (idCompeUnico 6201, no groups),
-- round 1 played on 2023-03-02 with its match sheet (quarters, referees, arena, OD figures); a world championship 36830 in two
-- groups of three (ClfMundial, Varios); a cycling race 36850 (stages, ClasificacionPruebas); the medal table 36870.
ALTER TABLE Paises ADD COLUMN IF NOT EXISTS PaisESP VARCHAR(10) AS (Pais) VIRTUAL;
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idCompeUnico, Temporada, idDeporte, idTipoCompe, idTipoEquipo, Division,
  PuntosGanar, PuntosEmpatar, PuntosPerder, NJornadas, idTipoClasificacion, idCompeElvitra, idSeasonElvitra, idEstado) VALUES
  (36801, 'Euroliga', 6201, 2022, 3, 1, 1, 0, 2, 0, 1, 2, 1, 0, 2022, 0), (36830, 'Mundial de Baloncesto', 0, 2022, 3, 2, 1, 0, 2, 0, 1, 2, 1, 0, 2022, 0),
  (36850, 'Vuelta 036', 0, 2023, 9, 7, 1, 0, 0, 0, 0, 3, 1, 0, 2023, 0);
INSERT IGNORE INTO CompeticionesFases (idCompe, CodFase, TFases, NJornadas) VALUES (36801, 1, 3, 2);
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, Grupo, Pais, idEquipoElvitra, idDeporte, abrEquipo) VALUES
  (36811, 'Real Tormes', '', 'ESP', 0, 3, 'TOR'), (36812, 'Olimpia Adige', '', 'ITA', 0, 3, 'ADI'), (36813, 'Ladon Atenas', '', 'GRE', 0, 3, 'LAD'),
  (36814, 'Club Sella', '', 'ESP', 0, 3, 'SEL'), (36831, 'España', '', 'ESP', 0, 3, 'ESP'), (36832, 'Italia', '', 'ITA', 0, 3, 'ITA'),
  (36833, 'Grecia', '', 'GRE', 0, 3, 'GRE'), (36834, 'Francia', '', 'FRA', 0, 3, 'FRA'), (36835, 'Serbia', '', 'SRB', 0, 3, 'SRB'),
  (36836, 'Letonia', '', 'LET', 0, 3, 'LET'), (36851, 'Equipo Mar', '', 'ESP', 0, 9, 'MAR'), (36852, 'Team Loire', '', 'FRA', 0, 9, 'LOI');
INSERT IGNORE INTO Calendario (idCompe, idCal, CodFase, Jornada, Grupo, idLoc, idVis, nbLoc, nbVis, ResLoc, ResVis, idEstado, idCalElvitra, Fecha, Hora,
  idEstadio, ResL1, ResV1, ResL2, ResV2, ResL3, ResV3, ResL4, ResV4) VALUES
  (36801, 1, 1, 1, '', 36811, 36812, 'Real Tormes', 'Olimpia Adige', 88, 80, 7, 0, '20230302', '2045', 36801, 20, 18, 22, 20, 24, 22, 22, 20),
  (36801, 2, 1, 1, '', 36813, 36814, 'Ladon Atenas', 'Club Sella', 75, 79, 7, 0, '20230302', '1900', 0, 18, 20, 19, 20, 18, 19, 20, 20),
  (36801, 3, 1, 2, '', 36812, 36813, 'Olimpia Adige', 'Ladon Atenas', 0, 0, 0, 0, '20230309', '2030', 0, 0, 0, 0, 0, 0, 0, 0, 0),
  (36801, 4, 1, 2, '', 36814, 36811, 'Club Sella', 'Real Tormes', 0, 0, 0, 0, '20230309', '2100', 0, 0, 0, 0, 0, 0, 0, 0, 0),
  (36830, 1, 1, 1, 'A', 36831, 36832, 'España', 'Italia', 90, 85, 7, 0, '20230302', '1800', 0, 0, 0, 0, 0, 0, 0, 0, 0),
  (36830, 2, 1, 1, 'B', 36834, 36835, 'Francia', 'Serbia', 70, 77, 7, 0, '20230302', '2100', 0, 0, 0, 0, 0, 0, 0, 0, 0),
  (36830, 3, 1, 2, 'A', 36833, 36831, 'Grecia', 'España', 0, 0, 0, 0, '20230304', '1800', 0, 0, 0, 0, 0, 0, 0, 0, 0),
  (36830, 4, 1, 2, 'B', 36836, 36834, 'Letonia', 'Francia', 0, 0, 0, 0, '20230304', '2100', 0, 0, 0, 0, 0, 0, 0, 0, 0),
  (36850, 1, 1, 1, '', 0, 0, 'Barcelona - Barcelona', '', 0, 0, 7, 0, '20230826', '', 0, 0, 0, 0, 0, 0, 0, 0, 0),
  (36850, 2, 1, 2, '', 0, 0, 'Mataró - Barcelona', '', 0, 0, 7, 0, '20230827', '', 0, 0, 0, 0, 0, 0, 0, 0, 0),
  (36850, 3, 1, 3, '', 0, 0, 'Ortuella - Ortuella', '', 0, 0, 0, 0, '20230828', '', 0, 0, 0, 0, 0, 0, 0, 0, 0);
DELETE FROM Clasificacion WHERE idCompe = 36830;
INSERT INTO Clasificacion (idCompe, CodFase, Jornada, idEquipo, Puesto, Grupo, NPuntos, NPartidosJugados, NPartidosGanados,
  NPartidosEmpatados, NPartidosPerdidos, NGolesAFavor, NGolesEnContra, idDeporte, Temporada) VALUES
  (36830, 1, 1, 36831, 1, 'A', 2, 1, 1, 0, 0, 90, 85, 3, 2022), (36830, 1, 1, 36833, 2, 'A', 0, 0, 0, 0, 0, 0, 0, 3, 2022),
  (36830, 1, 1, 36832, 3, 'A', 1, 1, 0, 0, 1, 85, 90, 3, 2022), (36830, 1, 1, 36835, 1, 'B', 2, 1, 1, 0, 0, 77, 70, 3, 2022),
  (36830, 1, 1, 36836, 2, 'B', 0, 0, 0, 0, 0, 0, 0, 3, 2022), (36830, 1, 1, 36834, 3, 'B', 1, 1, 0, 0, 1, 70, 77, 3, 2022);
-- The match sheet of Real Tormes - Olimpia Adige: team and player figures (C019 points, C004-C009 shots, C010-C012, C002 minutes, C003 starter).
INSERT IGNORE INTO Estadios (idEstadio, nbEstadio) VALUES (36801, 'Pabellón del Tormes');
INSERT IGNORE INTO Arbitros (idArbitro, nbArbitro, Pais) VALUES (36801, 'Luis Silbato', 'ESP'), (36802, 'Dino Fischio', 'ITA');
DELETE FROM CalendarioArbitros WHERE idCompe = 36801;
INSERT INTO CalendarioArbitros (idCompe, idCal, idOrden, idArbitro) VALUES (36801, 1, 1, 36801), (36801, 1, 2, 36802);
INSERT IGNORE INTO Jugadores (idJugador, nbJugador, idDeporte, Pais) VALUES (36821, 'Pablo Ruiz Soto', 3, 'ESP'), (36822, 'Iván Gil', 3, 'ESP'),
  (36823, 'Marco Bianchi', 3, 'ITA'), (36824, 'Luca Neri', 3, 'ITA'), (36851, 'Enric Costa', 9, 'ESP'), (36852, 'Pierre Lamy', 9, 'FRA'),
  (36853, 'Marc Vidal', 9, 'ESP');
INSERT IGNORE INTO Estadisticas_OD_Equipos_Partidos (idCompe, idCal, idEquipo, C019, C004, C005, C006, C007, C008, C009, C010, C011, C012, C002) VALUES
  (36801, 1, 36811, 88, 25, 45, 8, 20, 14, 18, 10, 25, 18, 200), (36801, 1, 36812, 80, 22, 44, 8, 25, 12, 15, 8, 22, 14, 200);
INSERT IGNORE INTO Estadisticas_OD_Jugadores_Partidos (idCompe, idCal, idEquipo, idJugador, C019, C004, C005, C006, C007, C008, C009, C010, C011, C012, C002, C003) VALUES
  (36801, 1, 36811, 36821, 20, 6, 9, 2, 4, 2, 2, 1, 5, 3, 30, 1), (36801, 1, 36811, 36822, 8, 4, 6, 0, 1, 0, 0, 0, 2, 1, 10, 0),
  (36801, 1, 36812, 36823, 25, 7, 12, 3, 6, 2, 2, 2, 4, 2, 32, 1), (36801, 1, 36812, 36824, 5, 1, 3, 1, 2, 0, 0, 0, 1, 0, 8, 0);
-- Stage 2 of the race: stage (idPruebaUnico 1), general (101), mountain (102) and points (103); times in Tiempo_*, points x10.
DELETE FROM ClasificacionPruebas WHERE idCompe IN (36850, 36870);
INSERT INTO ClasificacionPruebas (idCompe, idClf, Jornada, Puesto, idJugador, idEquipo, idPruebaUnico, Puntos, Tiempo_hor, Tiempo_min, Tiempo_seg) VALUES
  (36850, 1, 2, 1, 36852, 36852, 1, 0, 4, 10, 0), (36850, 1, 2, 2, 36851, 36851, 1, 0, 4, 10, 0), (36850, 1, 2, 3, 36853, 36851, 1, 0, 4, 11, 5),
  (36850, 1, 2, 1, 36851, 36851, 101, 0, 8, 20, 0), (36850, 1, 2, 2, 36852, 36852, 101, 0, 8, 20, 10), (36850, 1, 2, 3, 36853, 36851, 101, 0, 8, 25, 0),
  (36850, 1, 2, 1, 36853, 36851, 102, 150, 0, 0, 0), (36850, 1, 2, 1, 36852, 36852, 103, 320, 0, 0, 0);
-- Medal table 36870 (idClf 10001; gold, silver and bronze in Tiempo_hor/min/seg; idEquipo = the country's idPaisISO).
INSERT IGNORE INTO Paises (Pais, nbPais, idPaisISO) VALUES ('NOR', 'Noruega', 36871), ('HOL', 'Países Bajos', 36872), ('JAM', 'Jamaica', 36873);
INSERT INTO ClasificacionPruebas (idCompe, idClf, Jornada, Puesto, idEquipo, Tiempo_hor, Tiempo_min, Tiempo_seg) VALUES
  (36870, 10001, 0, 0, 36873, 2, 0, 3), (36870, 10001, 0, 0, 36871, 3, 1, 0), (36870, 10001, 0, 0, 36872, 2, 2, 1);


-- Motor (frmWelrodorLio2024_Motor): F1 model 2 and motorcycling (OMO MR6/MR1-L-NT/MR4, comps 3-5), race 1 in Portugal;
-- full page (frmWelrodorLio2024_ESP_PaginaCompleta): models 1, 2, 4, 5, 6.
INSERT IGNORE INTO Paises (Pais, nbPais, nbPaisINT) VALUES ('POR', 'Portugal', 'Portugal');
-- The motorcycling teams the motor graphic meets with no alias are registered here (Modulos_Alias.DarAltaEnEquipElvitra).
CREATE TABLE IF NOT EXISTS EquiposElvitra (idEquipoElvitra INT NOT NULL, nbEquipoElvitra VARCHAR(100), idDeporte INT NOT NULL,
  PRIMARY KEY (idEquipoElvitra, idDeporte));
-- Full page, models 1 and 6: the 1ª RFEF groups' round 1 in the calendar's phase 0 (the phase the page reads their results from),
-- five matches each, as the two-column results of the page need.
INSERT IGNORE INTO Calendario (idCompe, idCal, CodFase, Jornada, Grupo, idLoc, idVis, nbLoc, nbVis, ResLoc, ResVis, idEstado, idCalElvitra, Fecha, Hora) VALUES
  (36180, 36501, 0, 1, '', 36541, 36542, 'Arlanza', 'Bernesga', 1, 0, 7, 0, '20240302', '1200'),
  (36180, 36502, 0, 1, '', 36543, 36544, 'Carrión', 'Duratón', 2, 2, 7, 0, '20240302', '1600'),
  (36180, 36503, 0, 1, '', 36545, 36546, 'Esgueva', 'Luna', 0, 1, 7, 0, '20240302', '1800'),
  (36180, 36504, 0, 1, '', 36547, 36548, 'Órbigo', 'Pisuerga', 3, 1, 7, 0, '20240303', '1200'),
  (36180, 36505, 0, 1, '', 36549, 36550, 'Sil', 'Tormes', 0, 0, 7, 0, '20240303', '1700'),
  (36181, 36506, 0, 1, '', 36551, 36552, 'Aire', 'Bure', 2, 2, 7, 0, '20240302', '1700'),
  (36181, 36507, 0, 1, '', 36553, 36554, 'Cabe', 'Deza', 1, 0, 7, 0, '20240302', '1900'),
  (36181, 36508, 0, 1, '', 36555, 36556, 'Eo', 'Limia', 0, 2, 7, 0, '20240303', '1200'),
  (36181, 36509, 0, 1, '', 36557, 36558, 'Mero', 'Navia', 1, 1, 7, 0, '20240303', '1600'),
  (36181, 36510, 0, 1, '', 36559, 36560, 'Sor', 'Tambre', 4, 0, 7, 0, '20240303', '1800');
-- Full page, season 2023: the teams of the foreign leagues' feeds (F3 names them by Elvitra id only).
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, Grupo, Pais, idEquipoElvitra, idDeporte, abrEquipo) VALUES
  (36501, 'Aire United', '', 'ING', 36501, 1, 'AIR'), (36502, 'Bure Rovers', '', 'ING', 36502, 1, 'BUR'), (36503, 'Cam Town', '', 'ING', 36503, 1, 'CAM'), (36504, 'Dee Athletic', '', 'ING', 36504, 1, 'DEE'),
  (36505, 'Exe City', '', 'ING', 36505, 1, 'EXE'), (36506, 'Fal Wanderers', '', 'ING', 36506, 1, 'FAL'), (36507, 'Great Ouse FC', '', 'ING', 36507, 1, 'GRE'), (36508, 'Humber Albion', '', 'ING', 36508, 1, 'HUM'),
  (36509, 'Itchen Forest', '', 'ING', 36509, 1, 'ITC'), (36510, 'Joiner Vale', '', 'ING', 36510, 1, 'JOI'), (36511, 'Adige Calcio', '', 'ITA', 36511, 1, 'ADI'), (36512, 'Brenta FC', '', 'ITA', 36512, 1, 'BRE'),
  (36513, 'Crati United', '', 'ITA', 36513, 1, 'CRA'), (36514, 'Dora Sporting', '', 'ITA', 36514, 1, 'DOR'), (36515, 'Entella AC', '', 'ITA', 36515, 1, 'ENT'), (36516, 'Fiora Virtus', '', 'ITA', 36516, 1, 'FIO'),
  (36517, 'Garigliano FC', '', 'ITA', 36517, 1, 'GAR'), (36518, 'Isonzo Calcio', '', 'ITA', 36518, 1, 'ISO'), (36519, 'Liri Atletico', '', 'ITA', 36519, 1, 'LIR'), (36520, 'Mincio AC', '', 'ITA', 36520, 1, 'MIN'),
  (36521, 'Aller SV', '', 'ALE', 36521, 1, 'ALL'), (36522, 'Bode FC', '', 'ALE', 36522, 1, 'BOD'), (36523, 'Donau 04', '', 'ALE', 36523, 1, 'DON'), (36524, 'Elbe Borussia', '', 'ALE', 36524, 1, 'ELB'),
  (36525, 'Fulda Eintracht', '', 'ALE', 36525, 1, 'FUL'), (36526, 'Havel SC', '', 'ALE', 36526, 1, 'HAV'), (36527, 'Ilm Union', '', 'ALE', 36527, 1, 'ILM'), (36528, 'Jagst Fortuna', '', 'ALE', 36528, 1, 'JAG'),
  (36529, 'Kocher VfB', '', 'ALE', 36529, 1, 'KOC'), (36530, 'Lahn TSV', '', 'ALE', 36530, 1, 'LAH'), (36531, 'Aisne FC', '', 'FRA', 36531, 1, 'AIS'), (36532, 'Blavet Olympique', '', 'FRA', 36532, 1, 'BLA'),
  (36533, 'Cher Racing', '', 'FRA', 36533, 1, 'CHE'), (36534, 'Dordogne AS', '', 'FRA', 36534, 1, 'DOR'), (36535, 'Eure Stade', '', 'FRA', 36535, 1, 'EUR'), (36536, 'Faou SC', '', 'FRA', 36536, 1, 'FAO'),
  (36537, 'Garonne FC', '', 'FRA', 36537, 1, 'GAR'), (36538, 'Hérault AC', '', 'FRA', 36538, 1, 'HÉR'), (36539, 'Isère Olympique', '', 'FRA', 36539, 1, 'ISÈ'), (36540, 'Loire Stade', '', 'FRA', 36540, 1, 'LOI');
-- Motor 2024 from Garbeto (frmWelrodorLio2024_Motor, "Cargar Garbeto"): Formula 1 of season 2021 (36950), its calendar (a
-- cancelled race, state 100, between the two run ones; the third still to run), race results (prueba 1, plus a sprint, 2),
-- and the drivers' standings after round 2 (prueba 101). Points in tenths, as the code reads them.
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, Temporada, idDeporte, Division) VALUES (36950, 'Fórmula 1 Garbeto', 2021, 11, 1);
INSERT IGNORE INTO Estadios (idEstadio, nbEstadio) VALUES (36950, 'Sakhir'), (36951, 'Imola'), (36952, 'Portimao');
INSERT IGNORE INTO Calendario (idCompe, idCal, Jornada, Fecha, Hora, PaisLoc, idEstadio, nbLoc, idEstado) VALUES
  (36950, 36950, 1, '20210328', '1700', 'BHR', 36950, 'Baréin', 1), (36950, 36951, 2, '20210411', '1500', 'CHN', 36950, 'China', 100),
  (36950, 36952, 2, '20210418', '1500', 'ITA', 36951, 'Emilia Romaña', 1), (36950, 36953, 3, '20210502', '1600', 'POR', 36952, 'Portugal', 0);
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, idDeporte) VALUES (36950, 'Halcón GP', 11), (36951, 'Norte F1', 11), (36952, 'Cierzo Racing', 11),
  (36953, 'Meseta Motor', 11), (36954, 'Ría Team', 11);
INSERT IGNORE INTO Jugadores (idJugador, abrJugador, nbJugador, Pais, idDeporte) VALUES (36950, 'VEL', 'Marco Vela', 'ESP', 11),
  (36951, 'ALO', 'Fermín Alonso', 'ESP', 11), (36952, 'RIB', 'Óscar Ribas', 'ESP', 11), (36953, 'SAN', 'Luis Sanz', 'ESP', 11),
  (36954, 'MOR', 'Iván Mora', 'ESP', 11), (36955, 'PAZ', 'Raúl Paz', 'ESP', 11), (36956, 'GIL', 'Toni Gil', 'ESP', 11),
  (36957, 'LUN', 'Hugo Luna', 'ESP', 11), (36958, 'REY', 'Abel Rey', 'ESP', 11), (36959, 'SOL', 'Dani Sol', 'ESP', 11);
DELETE FROM ClasificacionPruebas WHERE idCompe = 36950;
INSERT INTO ClasificacionPruebas (idCompe, idClf, Jornada, idPruebaUnico, Puesto, idJugador, idEquipo, Puntos, Tiempo_hor, Tiempo_min, Tiempo_seg, Tiempo_dec, Vueltas, Abandono) VALUES
  (36950, 1, 1, 1, 1, 36950, 36950, 250, 1, 32, 3, 0, 0, 0), (36950, 1, 1, 1, 2, 36951, 36950, 180, 1, 32, 9, 0, 0, 0),
  (36950, 1, 1, 1, 3, 36952, 36951, 150, 1, 32, 20, 0, 0, 0), (36950, 1, 1, 1, 4, 36953, 36951, 120, 1, 32, 31, 0, 0, 0),
  (36950, 1, 1, 1, 5, 36954, 36952, 100, 1, 32, 40, 0, 0, 0), (36950, 1, 1, 1, 6, 36955, 36952, 80, 1, 32, 52, 0, 0, 0),
  (36950, 1, 1, 1, 7, 36956, 36953, 60, 1, 33, 1, 0, 0, 0), (36950, 1, 1, 1, 8, 36957, 36953, 40, 1, 33, 14, 0, 0, 0),
  (36950, 1, 1, 1, 9, 36958, 36954, 20, 1, 33, 30, 0, 0, 0), (36950, 1, 1, 1, 10, 36959, 36954, 10, 1, 33, 45, 0, 0, 0),
  (36950, 2, 2, 1, 1, 36951, 36950, 250, 1, 32, 3, 897, 0, 0), (36950, 2, 2, 1, 2, 36950, 36950, 180, 1, 32, 4, 642, 0, 0),
  (36950, 2, 2, 1, 3, 36953, 36951, 150, 1, 32, 20, 100, 0, 0), (36950, 2, 2, 1, 4, 36952, 36951, 120, 1, 32, 31, 0, 0, 0),
  (36950, 2, 2, 1, 5, 36955, 36952, 100, 1, 32, 40, 0, 0, 0), (36950, 2, 2, 1, 6, 36954, 36952, 80, 1, 32, 52, 0, 0, 0),
  (36950, 2, 2, 1, 7, 36957, 36953, 60, 1, 33, 1, 0, 0, 0), (36950, 2, 2, 1, 8, 36956, 36953, 40, 1, 33, 14, 0, 0, 0),
  (36950, 2, 2, 1, 9, 36959, 36954, 20, 0, 0, 0, 0, 1, 0), (36950, 2, 2, 1, 10, 36958, 36954, 10, 0, 0, 0, 0, 50, 1),
  (36950, 3, 2, 2, 1, 36951, 36950, 30, 0, 0, 0, 0, 0, 0),
  (36950, 4, 2, 101, 1, 36951, 36950, 460, 0, 0, 0, 0, 0, 0), (36950, 4, 2, 101, 2, 36950, 36950, 430, 0, 0, 0, 0, 0, 0),
  (36950, 4, 2, 101, 3, 36953, 36951, 270, 0, 0, 0, 0, 0, 0), (36950, 4, 2, 101, 4, 36952, 36951, 270, 0, 0, 0, 0, 0, 0),
  (36950, 4, 2, 101, 5, 36955, 36952, 180, 0, 0, 0, 0, 0, 0), (36950, 4, 2, 101, 6, 36954, 36952, 180, 0, 0, 0, 0, 0, 0),
  (36950, 4, 2, 101, 7, 36957, 36953, 100, 0, 0, 0, 0, 0, 0), (36950, 4, 2, 101, 8, 36956, 36953, 100, 0, 0, 0, 0, 0, 0),
  (36950, 4, 2, 101, 9, 36959, 36954, 30, 0, 0, 0, 0, 0, 0), (36950, 4, 2, 101, 10, 36958, 36954, 30, 0, 0, 0, 0, 0, 0);


-- 036e: the 2015 menu's UEFA Nations League (frmWelrodorLio2015_UEFAN, Elvitra 941, season 2022; groups from the OMO feeds).
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idCompeUnico, Temporada, idDeporte, idTipoCompe, idTipoEquipo, Division,
  PuntosGanar, PuntosEmpatar, PuntosPerder, NJornadas, idTipoClasificacion, idCompeElvitra, idSeasonElvitra, idEstado) VALUES
  (36901, 'UEFA Liga de Naciones', 36901, 2022, 1, 2, 1, 0, 3, 1, 0, 6, 1, 941, 2022, 0);
-- 036e: the 2015 full page (frmWelrodorLio2015_ESP_PaginaCompleta): the round's assists ranking reads PartidosFutbol.Asistencias.
ALTER TABLE PartidosFutbol ADD COLUMN IF NOT EXISTS Asistencias INT NOT NULL DEFAULT 0;
-- The pools (Quiniela, idCompeUnico 10001): round 1 closed (idEstado 7), three matches with their signs.
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idCompeUnico, Temporada, idDeporte, idTipoCompe, idTipoEquipo, Division,
  PuntosGanar, PuntosEmpatar, PuntosPerder, NJornadas, idTipoClasificacion, idCompeElvitra, idSeasonElvitra, idEstado) VALUES
  (36902, 'Quiniela', 10001, 2022, 1, 1, 1, 0, 0, 0, 0, 1, 1, 0, 2022, 0);
INSERT IGNORE INTO Quiniela_Equipos (idEquipo, nbEquipo) VALUES (36901, 'Arlanza'), (36902, 'Bernesga'), (36903, 'Cea'),
  (36904, 'Duratón'), (36905, 'Aire'), (36906, 'Bure');
INSERT IGNORE INTO Quiniela_Calendario (idQuiniela, idCompeQuiniela, JornadaQuiniela, Orden, idLoc, idVis, Signo, idEstado) VALUES
  (36901, 36902, 1, 1, 36901, 36902, '1', 7), (36902, 36902, 1, 2, 36903, 36904, 'X', 7), (36903, 36902, 1, 3, 36905, 36906, '2', 7);
-- The next round's first match is broadcast (the AS 2022 page's PROX_JORNADA_TV_ reads Calendario.idTV by idCalElvitra).
INSERT IGNORE INTO Televisiones (idTV, nbTV) VALUES (36001, 'Canal Norte');
UPDATE Calendario SET idTV = 36001 WHERE idCompe = 36023 AND idCal = 3;
-- The women's league's teams (OMO 903, read with Garbeto sport 101), named by their Elvitra id.
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, Grupo, Pais, idEquipoElvitra, idDeporte, abrEquipo) VALUES
  (36911, 'Arlanza Femenino', '', 'ESP', 3601, 101, 'ARL'), (36912, 'Bernesga Femenino', '', 'ESP', 3602, 101, 'BER'),
  (36913, 'Cea Femenino', '', 'ESP', 3603, 101, 'CEA'), (36914, 'Duratón Femenino', '', 'ESP', 3604, 101, 'DUR');
-- 036 (next European round of the 2015 full page, frmWelrodorLio2015_ESP_PaginaCompleta): season 2022's Champions
-- (Elvitra 5, 36970, groups) and Conference (Elvitra 1125, 36971) beside the Europa League (36006): round 1 played (idEstado 7),
-- round 2 next; Europa and Conference each with one Spanish match (Pais ESP) and one without, laid before it in the grid's order.
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idCompeUnico, Temporada, idDeporte, idTipoCompe, idTipoEquipo, Division,
  PuntosGanar, PuntosEmpatar, PuntosPerder, NJornadas, idTipoClasificacion, idCompeElvitra, idSeasonElvitra, idEstado) VALUES
  (36970, 'Champions League', 36970, 2022, 1, 2, 1, 0, 3, 1, 0, 6, 1, 5, 2022, 0),
  (36971, 'Conference League', 36971, 2022, 1, 2, 1, 0, 3, 1, 0, 6, 1, 1125, 2022, 0);
DELETE FROM Calendario WHERE idCompe IN (36970, 36971, 36006) AND idCal BETWEEN 36970 AND 36989;
INSERT INTO Calendario (idCompe, idCal, CodFase, Jornada, Grupo, idLoc, idVis, nbLoc, nbVis, ResLoc, ResVis, idEstado, idCalElvitra, Fecha, Hora) VALUES
  (36970, 36970, 1, 1, 'A', 36001, 36011, 'Club Atlético Arlanza', 'Aire United', 2, 0, 7, 0, '20230221', '2100'),
  (36970, 36971, 1, 1, 'B', 36012, 36002, 'Bure Rovers', 'Real Bernesga', 0, 1, 7, 0, '20230222', '2100'),
  (36970, 36972, 1, 2, 'A', 36011, 36013, 'Aire United', 'Cam Town', 0, 0, 0, 0, '20230314', '1845'),
  (36970, 36973, 1, 2, 'A', 36003, 36001, 'Cea Club de Fútbol', 'Club Atlético Arlanza', 0, 0, 0, 0, '20230314', '2100'),
  (36970, 36974, 1, 2, 'B', 36002, 36014, 'Real Bernesga', 'Dee Athletic', 0, 0, 0, 0, '20230315', '2100'),
  (36006, 36975, 1, 1, '', 36014, 36004, 'Dee Athletic', 'Deporte Duratón', 1, 0, 7, 0, '20230216', '2100'),
  (36006, 36976, 1, 2, '', 36011, 36012, 'Aire United', 'Bure Rovers', 0, 0, 0, 0, '20230316', '1845'),
  (36006, 36977, 1, 2, '', 36004, 36014, 'Deporte Duratón', 'Dee Athletic', 0, 0, 0, 0, '20230316', '2100'),
  (36971, 36978, 1, 1, '', 36002, 36013, 'Real Bernesga', 'Cam Town', 3, 1, 7, 0, '20230309', '1845'),
  (36971, 36979, 1, 2, '', 36012, 36014, 'Bure Rovers', 'Dee Athletic', 0, 0, 0, 0, '20230316', '1845'),
  (36971, 36980, 1, 2, '', 36013, 36002, 'Cam Town', 'Real Bernesga', 0, 0, 0, 0, '20230316', '2100');
