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

-- Casar entrenadores y presidentes (Button4, FrmCasarArbitros): team 8001's coach and president, not yet linked; the
-- analysis database (type 6, socceranalysis) holds feed team 8101's coach (type 1) and president (type 21).
ALTER TABLE Equipos ADD COLUMN IF NOT EXISTS idEntrenador INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idPresidente INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Entrenadores (idEntrenador INT NOT NULL PRIMARY KEY, ncEntrenador VARCHAR(100) NOT NULL DEFAULT '',
  idEntrenadorElvitra INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS Presidentes (idPresidente INT NOT NULL PRIMARY KEY, nbPresidente VARCHAR(100) NOT NULL DEFAULT '',
  idPresidenteElvitra INT NOT NULL DEFAULT 0);
INSERT IGNORE INTO Entrenadores (idEntrenador, ncEntrenador, idEntrenadorElvitra) VALUES (8001, 'Luis Mister', -1);
INSERT IGNORE INTO Presidentes (idPresidente, nbPresidente, idPresidenteElvitra) VALUES (8001, 'Presidente', 0);
UPDATE Equipos SET idEntrenador = 8001, idPresidente = 8001 WHERE idEquipo = 8001;
CREATE DATABASE IF NOT EXISTS socceranalysis CHARACTER SET utf8mb4;
CREATE TABLE IF NOT EXISTS socceranalysis.Coach (id INT NOT NULL PRIMARY KEY, coach_first_name VARCHAR(100) NULL,
  coach_middle_name VARCHAR(100) NULL, coach_last_name VARCHAR(100) NULL);
CREATE TABLE IF NOT EXISTS socceranalysis.Team_Coach (team_id INT NOT NULL, coach_id INT NOT NULL, type_id INT NOT NULL,
  leave_date VARCHAR(20) NOT NULL DEFAULT '0000-00-00 00:00:00', PRIMARY KEY (team_id, coach_id, type_id));
INSERT IGNORE INTO socceranalysis.Coach VALUES (8501, 'Luis', NULL, 'Mister'), (8502, 'Pedro', 'El', 'Presidente');
INSERT IGNORE INTO socceranalysis.Team_Coach (team_id, coach_id, type_id) VALUES (8101, 8501, 1), (8101, 8502, 21);

-- Plantillas NBA (Button6): competition 8003 is the NBA (idCompeUnico 6202), team 8003 its STATS team 8103; player 8301
-- is STATS player 8401, 8402 is new to Jugadores.
ALTER TABLE Jugadores ADD COLUMN IF NOT EXISTS idEquipoPlantilla INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS JugadoresTemporadas (idCompe INT NOT NULL, idEquipo INT NOT NULL, idJugador INT NOT NULL,
  idDeporte INT NOT NULL DEFAULT 0, Temporada INT NOT NULL DEFAULT 0, Dorsal INT NOT NULL DEFAULT 0, idEquipoClub INT NOT NULL DEFAULT 0,
  idEquipoPlantilla INT NOT NULL DEFAULT 0, idEstado INT NOT NULL DEFAULT 0, PRIMARY KEY (idCompe, idEquipo, idJugador));
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idDeporte, Temporada, idEstado, idCompeUnico, idSeasonElvitra)
  VALUES (8003, 'NBA 008', 3, 2024, 0, 6202, 2024);
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, idDeporte, idEquipoElvitra, idTipoEquipo) VALUES (8003, 'Baloncesto 008', 3, 8103, 1);
INSERT IGNORE INTO EquiposTemporadas (idCompe, idEquipo, idDeporte, nbEquipo, idEquipoElvitra) VALUES (8003, 8003, 3, 'Baloncesto 008', 8103);
INSERT IGNORE INTO Jugadores (idJugador, nbJugador, ncJugador, idDeporte, idEquipo, idJugadorWeb, Dorsal)
  VALUES (8301, 'Base Conocido', 'Base Conocido', 3, 8003, '8401', 4);

-- Mover partidos (BtnMover, 8001 -> 8002): the .mdb files copied are files only (c:\Drasara\BasesDatos\08001.mdb,
-- Partidos08001.mdb, Partidos\08001\08001_00_02_8002_8001.mdb); the DAO stand-in opens each copy as the MariaDB database
-- of its name, so these are the copies' contents, which the job rewrites for competition 8002.
CREATE DATABASE IF NOT EXISTS `08002` CHARACTER SET utf8mb4;
CREATE TABLE IF NOT EXISTS `08002`.Descripcion (Descripcion VARCHAR(255), IdentificadorCompeticion VARCHAR(10), Nid_Competicion INT);
INSERT INTO `08002`.Descripcion SELECT 'Liga Elvitra 008', '08001', 8001 FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM `08002`.Descripcion);
CREATE DATABASE IF NOT EXISTS partidos08002 CHARACTER SET utf8mb4;
CREATE TABLE IF NOT EXISTS partidos08002.BasesDeDatos (Descripcion VARCHAR(255), Nombre VARCHAR(255));
INSERT INTO partidos08002.BasesDeDatos SELECT 'J2 Visitante - Local', 'c:\\Drasara\\Partidos\\08001\\08001_00_02_8002_8001.mdb' FROM DUAL
  WHERE NOT EXISTS (SELECT 1 FROM partidos08002.BasesDeDatos);
CREATE DATABASE IF NOT EXISTS `08002_00_02_8002_8001` CHARACTER SET utf8mb4;
CREATE TABLE IF NOT EXISTS `08002_00_02_8002_8001`.DatosGenerales (Competicion VARCHAR(10), CodCompeticion INT, Nombre VARCHAR(255),
  Descripcion VARCHAR(255));
INSERT INTO `08002_00_02_8002_8001`.DatosGenerales SELECT '08001', 8001, 'c:\\Drasara\\Partidos\\08001\\08001_00_02_8002_8001.mdb', NULL
  FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM `08002_00_02_8002_8001`.DatosGenerales);
