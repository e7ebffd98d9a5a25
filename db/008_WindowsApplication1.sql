-- 008_WindowsApplication1 (GSElvitra.exe, the Elvitra feed importer). bdMySQL opens optaesp_allsports (FrmMain:
-- ADOconnection type 4); tables come from db/006. Columns its jobs read and write, rows with ids 8001-8999.
USE optaesp_allsports;

ALTER TABLE Competiciones ADD COLUMN IF NOT EXISTS idDirectosElvitra INT NOT NULL DEFAULT 0;
ALTER TABLE Competiciones ADD COLUMN IF NOT EXISTS idTemporada INT NOT NULL DEFAULT 0;
ALTER TABLE Equipos ADD COLUMN IF NOT EXISTS abrEquipo VARCHAR(30) NOT NULL DEFAULT '';
ALTER TABLE Equipos ADD COLUMN IF NOT EXISTS idEstadio INT NOT NULL DEFAULT 0;
ALTER TABLE Estadios ADD COLUMN IF NOT EXISTS nbEstadio VARCHAR(100) NOT NULL DEFAULT '';

-- Competition 8001 paired with the feed's competition 8023, season 2024; its teams 8001/8002 are feed teams 8101/8102.
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idDeporte, Temporada, idEstado, idCompeElvitra, idSeasonElvitra, idDirectosElvitra, idCompeUnico, idTipoCompe)
  VALUES (8001, 'Liga Elvitra 008', 1, 2024, 0, 8023, 2024, 1, 8001, 1);
INSERT IGNORE INTO Estadios (idEstadio, nbEstadio) VALUES (8001, 'Estadio 008');
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, idDeporte, idEquipoElvitra, abrEquipo, Pais, idEstadio, idTipoEquipo) VALUES
  (8001, 'Equipo Local 008', 1, 8101, 'LOC', 'ESP', 8001, 1), (8002, 'Equipo Visitante 008', 1, 8102, 'VIS', 'ESP', 8001, 1);
INSERT IGNORE INTO Calendario (idCompe, idCal, CodFase, Jornada, idLoc, idVis, nbLoc, nbVis, idCalElvitra)
  VALUES (8001, 1, 0, 1, 8001, 8002, 'Equipo Local 008', 'Equipo Visitante 008', 0);

-- The feed's competitions (FrmBajarXml lists those with idCompeElvitra > 0).
CREATE TABLE IF NOT EXISTS CompeticionesUID (idCompeUnico INT NOT NULL PRIMARY KEY, idDeporte INT NOT NULL DEFAULT 0,
  nbCompe VARCHAR(100) NOT NULL DEFAULT '');
ALTER TABLE CompeticionesUID ADD COLUMN IF NOT EXISTS idCompeElvitra INT NOT NULL DEFAULT 0;
ALTER TABLE Competiciones ADD COLUMN IF NOT EXISTS idCompeUnico INT NOT NULL DEFAULT 0;
INSERT IGNORE INTO CompeticionesUID (idCompeUnico, idDeporte, nbCompe, idCompeElvitra) VALUES (8001, 1, 'Liga Elvitra 008', 8023);

-- Competition 8002: the same feed competition, no calendar yet (Importar calendario); a feed match type (Conceptos 14).
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idDeporte, Temporada, idEstado, idCompeElvitra, idSeasonElvitra, idDirectosElvitra, idCompeUnico, idTipoCompe)
  VALUES (8002, 'Copa Elvitra 008', 1, 2024, 0, 8023, 2024, 1, 0, 0);
INSERT IGNORE INTO Conceptos (idTipo, idConcepto, nbConcepto) VALUES (14, 8001, 'Partidos de liga');

-- Graph data (3141): competition 8001 has the EP1 service; GrabarDatosGrafico writes one PartidosFutbol row per team.
INSERT IGNORE INTO Servicios (idServicio, idCompe, siglasProducto) VALUES (8001, 8001, 'EP1');
CREATE TABLE IF NOT EXISTS PartidosFutbol (idCalElvitra INT NOT NULL, idEquipoElvitra INT NOT NULL, idCompeElvitra INT NULL,
  idSeasonElvitra INT NULL, idEquipoLocElvitra INT NULL, idEquipoVisElvitra INT NULL, Jornada INT NULL,
  GolesMarcados_1P INT NULL, GolesMarcados_2P INT NULL, GolesEncajados_1P INT NULL, GolesEncajados_2P INT NULL,
  GolesMarcados_Cabeza INT NULL, GolesEncajados_Cabeza INT NULL, GolesMarcados_Falta INT NULL, GolesEncajados_Falta INT NULL,
  GolesMarcados_Estrategia INT NULL, GolesEncajados_Estrategia INT NULL, PenaltisFavor_Marcados INT NULL,
  PenaltisFavor_Lanzados INT NULL, PenaltisContra_Lanzados INT NULL, PenaltisContra_Marcados INT NULL,
  TarjetasAmarillas INT NULL, TarjetasAmarillasRival INT NULL, TarjetasRojas INT NULL, TarjetasRojasRival INT NULL,
  Paradas INT NULL, FaltasCometidas INT NULL, RematesRealizados INT NULL, PRIMARY KEY (idCalElvitra, idEquipoElvitra));

-- Squads (3100): the teams of competition 8001; feed players 8201/8202 (F40) are new to Jugadores.
INSERT IGNORE INTO EquiposTemporadas (idCompe, idEquipo, idDeporte, nbEquipo, idEquipoElvitra) VALUES
  (8001, 8001, 1, 'Equipo Local 008', 8101), (8001, 8002, 1, 'Equipo Visitante 008', 8102);
