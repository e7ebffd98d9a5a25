-- 008_WindowsApplication1 (GSElvitra.exe, the Elvitra feed importer). bdMySQL opens optaesp_allsports (FrmMain:
-- ADOconnection type 4); tables come from db/006. Columns its jobs read and write, rows with ids 8001-8999.
USE optaesp_allsports;

ALTER TABLE Competiciones ADD COLUMN IF NOT EXISTS idDirectosElvitra INT NOT NULL DEFAULT 0;
ALTER TABLE Competiciones ADD COLUMN IF NOT EXISTS idTemporada INT NOT NULL DEFAULT 0;
ALTER TABLE Equipos ADD COLUMN IF NOT EXISTS abrEquipo VARCHAR(30) NOT NULL DEFAULT '';
ALTER TABLE Equipos ADD COLUMN IF NOT EXISTS idEstadio INT NOT NULL DEFAULT 0;
ALTER TABLE Estadios ADD COLUMN IF NOT EXISTS nbEstadio VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Capacidad INT NOT NULL DEFAULT 0;

-- Competition 8001 (of clubs: idTipoEquipo 1) paired with the feed's competition 8023, season 2024; its teams 8001/8002 are
-- feed teams 8101/8102.
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idDeporte, Temporada, idEstado, idCompeElvitra, idSeasonElvitra, idDirectosElvitra, idCompeUnico, idTipoCompe,
  idTipoEquipo) VALUES (8001, 'Liga Elvitra 008', 1, 2024, 0, 8023, 2024, 1, 8001, 1, 1);
INSERT IGNORE INTO Estadios (idEstadio, nbEstadio, Capacidad) VALUES (8001, 'Estadio 008', 30000);
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, idDeporte, idEquipoElvitra, abrEquipo, Pais, idEstadio, idTipoEquipo) VALUES
  (8001, 'Equipo Local 008', 1, 8101, 'LOC', 'ESP', 8001, 1), (8002, 'Equipo Visitante 008', 1, 8102, 'VIS', 'ESP', 8001, 1);
INSERT IGNORE INTO Calendario (idCompe, idCal, CodFase, Jornada, idLoc, idVis, nbLoc, nbVis, idCalElvitra, idEstadio, Fecha, Hora)
  VALUES (8001, 1, 0, 1, 8001, 8002, 'Equipo Local 008', 'Equipo Visitante 008', 0, 8001, '20240817', '21:00');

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

-- Squads (3100, 3101): the teams of competition 8001; feed players 8201/8202 (F40) are new to Jugadores, 9010/9020 (8510/8520)
-- known with other numbers.
INSERT IGNORE INTO EquiposTemporadas (idCompe, idEquipo, idDeporte, nbEquipo, idEquipoElvitra) VALUES
  (8001, 8001, 1, 'Equipo Local 008', 8101), (8001, 8002, 1, 'Equipo Visitante 008', 8102);
-- Actualizar (frmActPlantillas): the players' release mark, the season squads (EquiposPlantillas by idTemporada, the
-- competitions' JugadoresTemporadas) and, for its error mails, the documentalists (user 1, the menu's IDUSER, gets a copy).
ALTER TABLE Jugadores ADD COLUMN IF NOT EXISTS idEstadoJug INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS EquiposPlantillas (idTemporada INT NOT NULL, idEquipo INT NOT NULL, idJugador INT NOT NULL,
  idEquipoPlantilla INT NOT NULL DEFAULT 0, Dorsal INT NOT NULL DEFAULT 0, idEstado INT NOT NULL DEFAULT 0,
  PRIMARY KEY (idTemporada, idEquipo, idJugador));
CREATE TABLE IF NOT EXISTS Documentadores (idDocumentador INT NOT NULL PRIMARY KEY);
ALTER TABLE Documentadores ADD COLUMN IF NOT EXISTS idDoc INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS nbDoc VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS eMail VARCHAR(100) NOT NULL DEFAULT '';
INSERT IGNORE INTO Documentadores (idDocumentador, idDoc, nbDoc, eMail) VALUES (8001, 1, 'Documentalista 008', 'documentalista@localhost');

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
-- The match base's general data (RellenarDatosGeneralesMySql, F24 and F07): each team's coach (nbEntrenador) and the
-- match's referees by order (CalendarioArbitros, 1 the main one).
ALTER TABLE Entrenadores ADD COLUMN IF NOT EXISTS nbEntrenador VARCHAR(100) NOT NULL DEFAULT '';
INSERT IGNORE INTO Entrenadores (idEntrenador, ncEntrenador, idEntrenadorElvitra) VALUES (8002, 'Pepe Banquillo', 0);
UPDATE Entrenadores SET nbEntrenador = ncEntrenador WHERE idEntrenador IN (8001, 8002);
UPDATE Equipos SET idEntrenador = 8002 WHERE idEquipo = 8002;
CREATE TABLE IF NOT EXISTS Arbitros (idArbitro INT NOT NULL PRIMARY KEY, nbArbitro VARCHAR(100) NOT NULL DEFAULT '');
CREATE TABLE IF NOT EXISTS CalendarioArbitros (idCompe INT NOT NULL, idCal INT NOT NULL, idOrden INT NOT NULL,
  idArbitro INT NOT NULL DEFAULT 0, PRIMARY KEY (idCompe, idCal, idOrden));
INSERT IGNORE INTO Arbitros (idArbitro, nbArbitro) VALUES (8001, 'Arbitro 008');
INSERT IGNORE INTO CalendarioArbitros (idCompe, idCal, idOrden, idArbitro) VALUES (8001, 1, 1, 8001);

-- Plantillas NBA (Button6): competition 8003 is the NBA (idCompeUnico 6202), team 8003 its STATS team 8103; player 8301
-- is STATS player 8401, 8402 is new to Jugadores.
ALTER TABLE Jugadores ADD COLUMN IF NOT EXISTS idEquipoPlantilla INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS JugadoresTemporadas (idCompe INT NOT NULL, idEquipo INT NOT NULL, idJugador INT NOT NULL,
  idDeporte INT NOT NULL DEFAULT 0, Temporada INT NOT NULL DEFAULT 0, Dorsal INT NOT NULL DEFAULT 0, idEquipoClub INT NOT NULL DEFAULT 0,
  idEquipoPlantilla INT NOT NULL DEFAULT 0, idEstado INT NOT NULL DEFAULT 0, PRIMARY KEY (idCompe, idEquipo, idJugador));
ALTER TABLE JugadoresTemporadas ADD COLUMN IF NOT EXISTS FechaAlta VARCHAR(8) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS FechaBaja VARCHAR(8) NOT NULL DEFAULT '';
-- Fichas F07 (ActualizarAlineacionEnJugadoresTemporadas): each line-up player's place (idPuesto 1 starter, 10 sub) and
-- position in his team's system reach the season squads, and the system the team's season row; players 8510 (a starter)
-- and 8523 (a sub) of team 8001.
ALTER TABLE JugadoresTemporadas ADD COLUMN IF NOT EXISTS idPuesto INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idPosicion INT NOT NULL DEFAULT 0;
ALTER TABLE EquiposTemporadas ADD COLUMN IF NOT EXISTS idSistema INT NOT NULL DEFAULT 0;
INSERT IGNORE INTO JugadoresTemporadas (idCompe, idEquipo, idJugador, idDeporte, Temporada, Dorsal) VALUES
  (8001, 8001, 8510, 1, 2024, 10), (8001, 8001, 8523, 1, 2024, 12);
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idDeporte, Temporada, idEstado, idCompeUnico, idSeasonElvitra)
  VALUES (8003, 'NBA 008', 3, 2024, 0, 6202, 2024);
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, idDeporte, idEquipoElvitra, idTipoEquipo) VALUES (8003, 'Baloncesto 008', 3, 8103, 1);
INSERT IGNORE INTO EquiposTemporadas (idCompe, idEquipo, idDeporte, nbEquipo, idEquipoElvitra) VALUES (8003, 8003, 3, 'Baloncesto 008', 8103);
INSERT IGNORE INTO Jugadores (idJugador, nbJugador, ncJugador, idDeporte, idEquipo, idJugadorWeb, Dorsal)
  VALUES (8301, 'Base Conocido', 'Base Conocido', 3, 8003, '8401', 4);

-- Mover partidos (BtnMover, from 8004 into a code with no bases yet): competition 8004's bases, whose files ./run.sh setup
-- lays naming these databases (c:\Drasara\BasesDatos\08004.mdb, Partidos08004.mdb, Partidos\08004\08004_00_02_8002_8001.mdb);
-- the DAO stand-in gives each copy the tables and rows of the database its file names, as Jet's copy of a file.
CREATE DATABASE IF NOT EXISTS `08004` CHARACTER SET utf8mb4;
CREATE TABLE IF NOT EXISTS `08004`.Descripcion (Descripcion VARCHAR(255), IdentificadorCompeticion VARCHAR(10), Nid_Competicion INT);
INSERT INTO `08004`.Descripcion SELECT 'Liga Elvitra 008', '08004', 8004 FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM `08004`.Descripcion);
CREATE DATABASE IF NOT EXISTS partidos08004 CHARACTER SET utf8mb4;
CREATE TABLE IF NOT EXISTS partidos08004.BasesDeDatos (Descripcion VARCHAR(255), Nombre VARCHAR(255));
INSERT INTO partidos08004.BasesDeDatos SELECT 'J2 Visitante - Local', 'c:\\Drasara\\Partidos\\08004\\08004_00_02_8002_8001.mdb' FROM DUAL
  WHERE NOT EXISTS (SELECT 1 FROM partidos08004.BasesDeDatos);
CREATE DATABASE IF NOT EXISTS `08004_00_02_8002_8001` CHARACTER SET utf8mb4;
CREATE TABLE IF NOT EXISTS `08004_00_02_8002_8001`.DatosGenerales (Competicion VARCHAR(10), CodCompeticion INT, Nombre VARCHAR(255),
  Descripcion VARCHAR(255));
INSERT INTO `08004_00_02_8002_8001`.DatosGenerales SELECT '08004', 8004, 'c:\\Drasara\\Partidos\\08004\\08004_00_02_8002_8001.mdb', NULL
  FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM `08004_00_02_8002_8001`.DatosGenerales);

-- Partidos completos F24 (Button2, 3012) and fichas F07 (BtnFichas, 3011): the match base is made from
-- BaseModeloPartidoIntegracion_V6.mdb (db/037, columns 008 also fills below) and listed in PartidosNNNNN.mdb, made
-- from BaseModeloBasePartidos.mdb (database basemodelobasepartidos).
CREATE DATABASE IF NOT EXISTS basemodelobasepartidos CHARACTER SET utf8mb4;
CREATE TABLE IF NOT EXISTS basemodelobasepartidos.BasesDeDatos (Descripcion VARCHAR(255), Nombre VARCHAR(255));
ALTER TABLE basemodelobasepartidos.BasesDeDatos ADD COLUMN IF NOT EXISTS Jornada INT, ADD COLUMN IF NOT EXISTS JornadaFase INT,
  ADD COLUMN IF NOT EXISTS CodFase INT, ADD COLUMN IF NOT EXISTS CodEliminatoria INT, ADD COLUMN IF NOT EXISTS Documentador1 VARCHAR(100),
  ADD COLUMN IF NOT EXISTS Documentador2 VARCHAR(100), ADD COLUMN IF NOT EXISTS NidDocumentador1 INT, ADD COLUMN IF NOT EXISTS NidDocumentador2 INT,
  ADD COLUMN IF NOT EXISTS EquipoLocal VARCHAR(100), ADD COLUMN IF NOT EXISTS EquipoVisitante VARCHAR(100), ADD COLUMN IF NOT EXISTS Fecha VARCHAR(10),
  ADD COLUMN IF NOT EXISTS FechaDocumentacion VARCHAR(10), ADD COLUMN IF NOT EXISTS Grupo VARCHAR(10);
-- Kits, systems and positions of a match base's teams (as db/003 makes them in rallalin_allsports); team 8001's first kit.
CREATE TABLE IF NOT EXISTS Equipaciones (idEquipo INT NOT NULL, idEquipacion INT NOT NULL, idPrenda INT NOT NULL,
  PRIMARY KEY (idEquipo, idEquipacion, idPrenda));
ALTER TABLE Equipaciones ADD COLUMN IF NOT EXISTS CodColor INT NOT NULL DEFAULT 0;
INSERT IGNORE INTO Equipaciones (idEquipo, idEquipacion, idPrenda, CodColor) VALUES (8001, 1, 1, 255), (8001, 1, 2, 16777215), (8001, 1, 3, 0);
CREATE TABLE IF NOT EXISTS SistemasJuego (idSistema INT NOT NULL PRIMARY KEY);
ALTER TABLE SistemasJuego ADD COLUMN IF NOT EXISTS idSistemaElvitra VARCHAR(20) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS SistemasPosiciones (idSistema INT NOT NULL, idPosicion INT NOT NULL, PRIMARY KEY (idSistema, idPosicion));
ALTER TABLE SistemasPosiciones ADD COLUMN IF NOT EXISTS idSistemaElvitra VARCHAR(20) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idPosicionElvitra INT NOT NULL DEFAULT 0;
ALTER TABLE Calendario ADD COLUMN IF NOT EXISTS GsFicha INT NOT NULL DEFAULT 0;
-- The F24/F7 match's line-ups (feed players 9001-9011 and sub 9023 of team 8001, 9012-9022 of team 8002), known to Jugadores.
ALTER TABLE Jugadores ADD COLUMN IF NOT EXISTS idJugadorElvitra INT NOT NULL DEFAULT 0;
INSERT IGNORE INTO Jugadores (idJugador, nbJugador, ncJugador, idDeporte, idEquipo, idJugadorElvitra, idDemarcacion, Dorsal) VALUES
  (8501, 'Jugador 9001', 'Jugador 9001', 1, 8001, 9001, 1, '1'), (8502, 'Jugador 9002', 'Jugador 9002', 1, 8001, 9002, 2, '2'), (8503, 'Jugador 9003', 'Jugador 9003', 1, 8001, 9003, 2, '3'),
  (8504, 'Jugador 9004', 'Jugador 9004', 1, 8001, 9004, 2, '4'), (8505, 'Jugador 9005', 'Jugador 9005', 1, 8001, 9005, 2, '5'), (8506, 'Jugador 9006', 'Jugador 9006', 1, 8001, 9006, 3, '6'),
  (8507, 'Jugador 9007', 'Jugador 9007', 1, 8001, 9007, 3, '7'), (8508, 'Jugador 9008', 'Jugador 9008', 1, 8001, 9008, 3, '8'), (8509, 'Jugador 9009', 'Jugador 9009', 1, 8001, 9009, 3, '9'),
  (8510, 'Jugador 9010', 'Jugador 9010', 1, 8001, 9010, 4, '10'), (8511, 'Jugador 9011', 'Jugador 9011', 1, 8001, 9011, 4, '11'), (8512, 'Jugador 9012', 'Jugador 9012', 1, 8002, 9012, 1, '1'),
  (8513, 'Jugador 9013', 'Jugador 9013', 1, 8002, 9013, 2, '2'), (8514, 'Jugador 9014', 'Jugador 9014', 1, 8002, 9014, 2, '3'), (8515, 'Jugador 9015', 'Jugador 9015', 1, 8002, 9015, 2, '4'),
  (8516, 'Jugador 9016', 'Jugador 9016', 1, 8002, 9016, 2, '5'), (8517, 'Jugador 9017', 'Jugador 9017', 1, 8002, 9017, 3, '6'), (8518, 'Jugador 9018', 'Jugador 9018', 1, 8002, 9018, 3, '7'),
  (8519, 'Jugador 9019', 'Jugador 9019', 1, 8002, 9019, 3, '8'), (8520, 'Jugador 9020', 'Jugador 9020', 1, 8002, 9020, 3, '9'), (8521, 'Jugador 9021', 'Jugador 9021', 1, 8002, 9021, 4, '10'),
  (8522, 'Jugador 9022', 'Jugador 9022', 1, 8002, 9022, 4, '11'), (8523, 'Jugador 9023', 'Jugador 9023', 1, 8001, 9023, 4, '12');
-- What CheckAcciones, GsEstMix.EstPart and ComprobarEventosF24Base (F24 job) read and write in the match base: the ids of
-- the actions, the team counters, the players of each side (EquipoLocal, EquipoVisitante), the pass/tackle flow per team
-- and player, fouls and penalties. The model is made by db/037 and db/038, which load after this file.
CREATE DATABASE IF NOT EXISTS basemodelopartidointegracion_v6 CHARACTER SET utf8mb4;
USE basemodelopartidointegracion_v6;
CREATE TABLE IF NOT EXISTS Acciones (IDJugada INT);
ALTER TABLE Acciones ADD COLUMN IF NOT EXISTS ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY;
CREATE TABLE IF NOT EXISTS Equipos (ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE Equipos ADD COLUMN IF NOT EXISTS CodLV INT, ADD COLUMN IF NOT EXISTS idElvitra INT, ADD COLUMN IF NOT EXISTS NombreEquipo VARCHAR(255),
  ADD COLUMN IF NOT EXISTS NumJugadas INT, ADD COLUMN IF NOT EXISTS NumTarjetasAmarillas INT, ADD COLUMN IF NOT EXISTS NumTarjetasRojas INT,
  ADD COLUMN IF NOT EXISTS NumCambios INT, ADD COLUMN IF NOT EXISTS NumCornersAFavor INT, ADD COLUMN IF NOT EXISTS NumCornersEnContra INT,
  ADD COLUMN IF NOT EXISTS NumFaltasAFavor INT, ADD COLUMN IF NOT EXISTS NumFaltasEnContra INT, ADD COLUMN IF NOT EXISTS NumFueraJuegoAFavor INT,
  ADD COLUMN IF NOT EXISTS NumFueraJuegoEnContra INT, ADD COLUMN IF NOT EXISTS NumPenaltyAFavor INT, ADD COLUMN IF NOT EXISTS NumPenaltyEnContra INT;
-- AnadirRemate counts each F24 shot's area for its team: in the small box, in the box, outside it.
ALTER TABLE Equipos ADD COLUMN IF NOT EXISTS NumRematesDAreaPequena INT, ADD COLUMN IF NOT EXISTS NumRematesDArea INT,
  ADD COLUMN IF NOT EXISTS NumRematesFArea INT;
CREATE TABLE IF NOT EXISTS DatosGenerales (EquipoLocal VARCHAR(255));
ALTER TABLE DatosGenerales ADD COLUMN IF NOT EXISTS EstadoPartido VARCHAR(50);
CREATE TABLE IF NOT EXISTS EquipoLocal (Numero INT, NIDJugador INT, idElvitra INT, Nombre VARCHAR(100), NombreEquipo VARCHAR(100),
  NumTarjetasAmarillas INT, NumTarjetasRojas INT, NumFaltasAFavor INT, NumFaltasEnContra INT, NumFueraJuegoEnContra INT,
  NumCornersEnContra INT, NumPenaltyAFavor INT, NumPenaltyEnContra INT);
CREATE TABLE IF NOT EXISTS EquipoVisitante LIKE EquipoLocal;
CREATE TABLE IF NOT EXISTS EquiposFlow (CodLV INT, idElvitra INT, NombreEquipo VARCHAR(100), NPasesTotales INT, NPasesBuenos INT,
  NPasesMalos INT, PLS INT, PLSOK INT, PLSMal INT, TKLS INT, TKLSOK INT, TKLSMal INT);
CREATE TABLE IF NOT EXISTS JugadoresFlow (CodLV INT, idElvitra INT, Dorsal INT, Nombre VARCHAR(100), NPasesTotales INT, NPasesBuenos INT,
  NPasesMalos INT, PLS INT, PLSOK INT, PLSMal INT, TKLS INT, TKLSOK INT, TKLSMal INT);
CREATE TABLE IF NOT EXISTS Falta (ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY, IDParte INT, MinutoPartido INT, SegundoPartido INT,
  MinutoGrabacion INT, SegundoGrabacion INT, EquipoInfractor VARCHAR(255), EquipoReceptor VARCHAR(255), NumJugInfractor INT,
  NumJugReceptor INT, CodCausa INT, CodTarjeta INT, Categoria INT, CausoLesion INT, Dureza INT, FaltaPeligrosa INT, CoordenadaX INT,
  CoordenadaY INT, Direccion INT);
CREATE TABLE IF NOT EXISTS Penalty LIKE Falta;
-- What the F7 fichas (CargarAlineacionElvitraTradicionalMySql and its fill steps) write: goals (Gol, as 008's code names
-- it), shots, cards and substitutions with the feed time in seconds.
CREATE TABLE IF NOT EXISTS Gol (ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY, IDParte INT, MinutoPartido INT, SegundoPartido INT,
  Time INT, CodLV INT, EquipoGoleador VARCHAR(255), EquipoGoleado VARCHAR(255), NumJugGoleador INT, IDOrigen INT, IDCaractCorporal INT);
ALTER TABLE Gol ADD COLUMN IF NOT EXISTS NumPorteroGoleado INT;
CREATE TABLE IF NOT EXISTS RematePuerta (ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE RematePuerta ADD COLUMN IF NOT EXISTS Time INT, ADD COLUMN IF NOT EXISTS CodLV INT;
CREATE TABLE IF NOT EXISTS Tarjeta (MinutoPartido INT);
ALTER TABLE Tarjeta ADD COLUMN IF NOT EXISTS Time INT;
CREATE TABLE IF NOT EXISTS Cambios (MinutoPartido INT);
ALTER TABLE Cambios ADD COLUMN IF NOT EXISTS Time INT;
-- CalcularEstadisticas' counters per team, per player and for the referee.
ALTER TABLE Equipos ADD COLUMN IF NOT EXISTS NumGolesAFavor INT, ADD COLUMN IF NOT EXISTS NumGolesEnContra INT,
  ADD COLUMN IF NOT EXISTS NumGolesPenalty INT, ADD COLUMN IF NOT EXISTS NumRemates INT, ADD COLUMN IF NOT EXISTS NumRematesPenalty INT;
ALTER TABLE EquipoLocal ADD COLUMN IF NOT EXISTS NumGolesAFavor INT, ADD COLUMN IF NOT EXISTS NumGolesEnContra INT,
  ADD COLUMN IF NOT EXISTS NumGolesPenalty INT, ADD COLUMN IF NOT EXISTS NumRemates INT;
ALTER TABLE EquipoVisitante ADD COLUMN IF NOT EXISTS NumGolesAFavor INT, ADD COLUMN IF NOT EXISTS NumGolesEnContra INT,
  ADD COLUMN IF NOT EXISTS NumGolesPenalty INT, ADD COLUMN IF NOT EXISTS NumRemates INT;
-- The F24's shots (AnadirRemate): the counters by result, origin and body part it adds to per team and per player, and
-- the attack direction of each part (D1-D4, SalvarDireccionesAtaque writes them, GetDireccionAtaque reads them).
SET @remates = 'ADD COLUMN IF NOT EXISTS NumAsistencias INT, ADD COLUMN IF NOT EXISTS NumRematesPenalty INT,
  ADD COLUMN IF NOT EXISTS NumRematesFuera INT, ADD COLUMN IF NOT EXISTS NumRematesPoste INT, ADD COLUMN IF NOT EXISTS NumRematesPorteria INT,
  ADD COLUMN IF NOT EXISTS NumRematesSalvados INT, ADD COLUMN IF NOT EXISTS NumRematesOtroResultado INT,
  ADD COLUMN IF NOT EXISTS NumRematesJugadaColectiva INT, ADD COLUMN IF NOT EXISTS NumRematesJugadaIndividual INT,
  ADD COLUMN IF NOT EXISTS NumRematesOtroTipo INT, ADD COLUMN IF NOT EXISTS NumRematesFaltaDirecta INT,
  ADD COLUMN IF NOT EXISTS NumRematesRemateFalta INT, ADD COLUMN IF NOT EXISTS NumRematesCornerDirecto INT,
  ADD COLUMN IF NOT EXISTS NumRematesRemateCorner INT, ADD COLUMN IF NOT EXISTS NumRematesSaqueBanda INT,
  ADD COLUMN IF NOT EXISTS NumRematesBalonParado INT, ADD COLUMN IF NOT EXISTS NumRematesPieDerecho INT,
  ADD COLUMN IF NOT EXISTS NumRematesPieIzquierdo INT, ADD COLUMN IF NOT EXISTS NumRematesCabeza INT, ADD COLUMN IF NOT EXISTS NumRematesOtros INT';
EXECUTE IMMEDIATE CONCAT('ALTER TABLE Equipos ', @remates);
EXECUTE IMMEDIATE CONCAT('ALTER TABLE EquipoLocal ', @remates);
EXECUTE IMMEDIATE CONCAT('ALTER TABLE EquipoVisitante ', @remates);
ALTER TABLE DatosGenerales ADD COLUMN IF NOT EXISTS D1 INT, ADD COLUMN IF NOT EXISTS D2 INT, ADD COLUMN IF NOT EXISTS D3 INT,
  ADD COLUMN IF NOT EXISTS D4 INT;
-- Pelicula.ID is a plain number (038's AnadirAPelicula gives MAX(ID) + 1; 008's OrdenarPelicula renumbers it in time order).
CREATE TABLE IF NOT EXISTS Pelicula (ID INT NULL, KEY ID (ID));
ALTER TABLE Pelicula MODIFY ID INT NULL, DROP INDEX IF EXISTS `PRIMARY`, ADD INDEX IF NOT EXISTS ID (ID);
CREATE TABLE IF NOT EXISTS Arbitro (FuerasBandaFavorLocal INT, AmarillasLocal INT, AmarillasVisitante INT, RojasLocal INT, RojasVisitante INT);
-- The main referee (RellenarDatosGeneralesMySql writes his id and name when the calendar gives one).
ALTER TABLE Arbitro ADD COLUMN IF NOT EXISTS IDArbitro INT, ADD COLUMN IF NOT EXISTS Nombre VARCHAR(255);
USE optaesp_allsports;
