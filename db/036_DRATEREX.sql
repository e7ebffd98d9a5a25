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
