-- 006_GarroNia (GarroNia.exe, the results importer). Its connections open optaesp_allsports (ADOconnection
-- OpenDatabase("", "", "optaesp_allsports", 4)); GARRITOR and OE_DLL_XML_MYSQL work on that same connection.
-- Tables and columns its jobs read and write, and the rows that let each job run (ids 6xxx / 60xxx).
CREATE DATABASE IF NOT EXISTS optaesp_allsports CHARACTER SET utf8mb4;
USE optaesp_allsports;

CREATE TABLE IF NOT EXISTS Maquinas (idMaquina INT NOT NULL PRIMARY KEY, nbMaquina VARCHAR(50) NOT NULL DEFAULT '',
  DiscoDat VARCHAR(50) NULL);
CREATE TABLE IF NOT EXISTS Directorios (NbDirectorio VARCHAR(50) NOT NULL PRIMARY KEY, pathDirectorio VARCHAR(200) NOT NULL DEFAULT '');
CREATE TABLE IF NOT EXISTS Seguridad (FinCopia VARCHAR(100) NOT NULL PRIMARY KEY, InicioCopia VARCHAR(25) NOT NULL DEFAULT '');
CREATE TABLE IF NOT EXISTS Conceptos (idTipo INT NOT NULL, idConcepto INT NOT NULL, nbConcepto VARCHAR(100) NOT NULL DEFAULT '',
  nbConceptoGsm VARCHAR(100) NOT NULL DEFAULT '', nbConceptoING VARCHAR(100) NOT NULL DEFAULT '',
  abrConcepto VARCHAR(30) NOT NULL DEFAULT '', abrConceptoElvitra VARCHAR(30) NOT NULL DEFAULT '',
  idConceptoElvitra INT NOT NULL DEFAULT 0, descripcion VARCHAR(200) NOT NULL DEFAULT '', WHERE_IN VARCHAR(200) NOT NULL DEFAULT '',
  HistoricoRes VARCHAR(200) NOT NULL DEFAULT '', idTipoParticipante INT NOT NULL DEFAULT 0, PRIMARY KEY (idTipo, idConcepto));

CREATE TABLE IF NOT EXISTS Competiciones (idCompe INT NOT NULL PRIMARY KEY, nbCompe VARCHAR(100) NOT NULL DEFAULT '',
  idDeporte INT NOT NULL DEFAULT 0, Temporada INT NOT NULL DEFAULT 0, idEstado INT NOT NULL DEFAULT 0,
  idTipoCompe INT NOT NULL DEFAULT 0, idTipoEquipo INT NOT NULL DEFAULT 0, idCompeUnico INT NOT NULL DEFAULT 0,
  Division INT NOT NULL DEFAULT 0, idTipoClasificacion INT NOT NULL DEFAULT 0, opcResultados INT NOT NULL DEFAULT 0,
  opcCarrusel INT NOT NULL DEFAULT 0, idCompeElvitra INT NOT NULL DEFAULT 0, idSeasonElvitra INT NOT NULL DEFAULT 0,
  idCompeSDAPI VARCHAR(60) NOT NULL DEFAULT '', PuntosGanar INT NOT NULL DEFAULT 3, PuntosEmpatar INT NOT NULL DEFAULT 1,
  PuntosPerder INT NOT NULL DEFAULT 0, NJornadas INT NOT NULL DEFAULT 0, FechaUltimaAct VARCHAR(25) NOT NULL DEFAULT '',
  usrModifResul VARCHAR(100) NOT NULL DEFAULT '');
CREATE TABLE IF NOT EXISTS CompeticionesFases (idCompe INT NOT NULL, CodFase INT NOT NULL, TFases INT NOT NULL DEFAULT 0,
  NJornadas INT NOT NULL DEFAULT 0, NVictorias INT NOT NULL DEFAULT 0, stageSDAPI VARCHAR(60) NOT NULL DEFAULT '',
  PRIMARY KEY (idCompe, CodFase));
CREATE TABLE IF NOT EXISTS Sanciones (idSancion INT NOT NULL AUTO_INCREMENT PRIMARY KEY, idCompe INT NOT NULL DEFAULT 0,
  idTipoItem INT NOT NULL DEFAULT 0, idItem INT NOT NULL DEFAULT 0, CodFase INT NOT NULL DEFAULT 0, Jornada INT NOT NULL DEFAULT 0,
  Puntos INT NOT NULL DEFAULT 0, Goles INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS Garbeto_Gsm (idCompe INT NOT NULL, stageSDAPI VARCHAR(60) NOT NULL DEFAULT '',
  nbCompe VARCHAR(100) NOT NULL DEFAULT '', idDeporte INT NOT NULL DEFAULT 0, idCompeSDAPI VARCHAR(60) NOT NULL DEFAULT '',
  nbCompeSDAPI VARCHAR(100) NOT NULL DEFAULT '', idCompeGsm INT NOT NULL DEFAULT 0, nbCompeGsm VARCHAR(100) NOT NULL DEFAULT '',
  idSeasonGsm INT NOT NULL DEFAULT 0, nbSeasonGsm VARCHAR(100) NOT NULL DEFAULT '', idRoundGsm INT NOT NULL DEFAULT 0,
  nbRoundGsm VARCHAR(200) NOT NULL DEFAULT '', CodFase INT NOT NULL DEFAULT 0, PRIMARY KEY (idCompe, stageSDAPI));

CREATE TABLE IF NOT EXISTS Equipos (idEquipo INT NOT NULL PRIMARY KEY, nbEquipo VARCHAR(100) NOT NULL DEFAULT '',
  idDeporte INT NOT NULL DEFAULT 0, Pais VARCHAR(10) NOT NULL DEFAULT '', Grupo VARCHAR(10) NOT NULL DEFAULT '',
  Division INT NOT NULL DEFAULT 0, idTipoEquipo INT NOT NULL DEFAULT 0, idEquipoElvitra INT NOT NULL DEFAULT 0,
  idEquipoSDAPI VARCHAR(60) NOT NULL DEFAULT '', idEquipoGsm INT NOT NULL DEFAULT 0,
  usrAlta VARCHAR(100) NOT NULL DEFAULT '', usrModif VARCHAR(100) NOT NULL DEFAULT '');
CREATE TABLE IF NOT EXISTS EquiposTemporadas (idCompe INT NOT NULL, idEquipo INT NOT NULL, idDeporte INT NOT NULL DEFAULT 0,
  nbEquipo VARCHAR(100) NOT NULL DEFAULT '', Division INT NOT NULL DEFAULT 0, idEquipoElvitra INT NOT NULL DEFAULT 0,
  idEquipoSDAPI VARCHAR(60) NOT NULL DEFAULT '', idCompeSDAPI VARCHAR(60) NOT NULL DEFAULT '', PRIMARY KEY (idCompe, idEquipo));
CREATE TABLE IF NOT EXISTS Jugadores (idJugador INT NOT NULL PRIMARY KEY, nbJugador VARCHAR(100) NOT NULL DEFAULT '',
  ncJugador VARCHAR(100) NOT NULL DEFAULT '', abrJugador VARCHAR(50) NOT NULL DEFAULT '', idDeporte INT NOT NULL DEFAULT 0,
  Nombre VARCHAR(100) NOT NULL DEFAULT '', Apellidos VARCHAR(100) NOT NULL DEFAULT '',
  idEquipo INT NOT NULL DEFAULT 0, idJugadorElvitra INT NOT NULL DEFAULT 0, idJugadorWeb VARCHAR(20) NOT NULL DEFAULT '',
  idJugadorGsm INT NOT NULL DEFAULT 0, Pais VARCHAR(10) NOT NULL DEFAULT '', PaisNac VARCHAR(10) NOT NULL DEFAULT '',
  FechaNac VARCHAR(10) NOT NULL DEFAULT '', Altura INT NOT NULL DEFAULT 0, Peso INT NOT NULL DEFAULT 0, Dorsal INT NOT NULL DEFAULT 0,
  Comunitario INT NOT NULL DEFAULT 0, IdConcepto5 INT NOT NULL DEFAULT 0, IdConcepto6 INT NOT NULL DEFAULT 0,
  usrAlta VARCHAR(100) NOT NULL DEFAULT '', usrModif VARCHAR(100) NOT NULL DEFAULT '', usrBaja VARCHAR(100) NOT NULL DEFAULT '');
CREATE TABLE IF NOT EXISTS Paises (Siglas VARCHAR(10) NOT NULL PRIMARY KEY, SiglasINT VARCHAR(10) NOT NULL DEFAULT '');
CREATE TABLE IF NOT EXISTS Estadios (idEstadio INT NOT NULL PRIMARY KEY, idZonaHoraria INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS TimeZones (idZona INT NOT NULL PRIMARY KEY, UTCVerano VARCHAR(10) NOT NULL DEFAULT '',
  UTCInvierno VARCHAR(10) NOT NULL DEFAULT '', MesVerano INT NOT NULL DEFAULT 3, DomingoVerano INT NOT NULL DEFAULT 5,
  MesInvierno INT NOT NULL DEFAULT 10, DomingoInvierno INT NOT NULL DEFAULT 5);

CREATE TABLE IF NOT EXISTS Calendario (idCompe INT NOT NULL, idCal INT NOT NULL, CodFase INT NOT NULL DEFAULT 0,
  Jornada INT NOT NULL DEFAULT 0, JornadaFase INT NOT NULL DEFAULT 0, JornadaEli INT NOT NULL DEFAULT 0, Orden INT NOT NULL DEFAULT 0,
  Grupo VARCHAR(10) NOT NULL DEFAULT '', Fecha VARCHAR(8) NOT NULL DEFAULT '', Hora VARCHAR(6) NOT NULL DEFAULT '',
  FechaUTC VARCHAR(25) NOT NULL DEFAULT '', FechaFinUTC VARCHAR(25) NOT NULL DEFAULT '', DesUTC VARCHAR(10) NOT NULL DEFAULT '',
  idLoc INT NOT NULL DEFAULT 0, idVis INT NOT NULL DEFAULT 0, nbLoc VARCHAR(100) NOT NULL DEFAULT '', nbVis VARCHAR(100) NOT NULL DEFAULT '',
  PaisLoc VARCHAR(10) NOT NULL DEFAULT '', PaisVis VARCHAR(10) NOT NULL DEFAULT '', idLoc2 INT NOT NULL DEFAULT 0,
  idVis2 INT NOT NULL DEFAULT 0, nbLoc2 VARCHAR(100) NOT NULL DEFAULT '', nbVis2 VARCHAR(100) NOT NULL DEFAULT '',
  PaisLoc2 VARCHAR(10) NOT NULL DEFAULT '', PaisVis2 VARCHAR(10) NOT NULL DEFAULT '', idEquipoLoc INT NOT NULL DEFAULT 0,
  idEquipoVis INT NOT NULL DEFAULT 0, idEquipoLocElvitra INT NOT NULL DEFAULT 0, idEquipoVisElvitra INT NOT NULL DEFAULT 0,
  ResLoc INT NOT NULL DEFAULT 0, ResVis INT NOT NULL DEFAULT 0, PenLoc INT NOT NULL DEFAULT 0, PenVis INT NOT NULL DEFAULT 0,
  ResL1 INT NOT NULL DEFAULT 0, ResL2 INT NOT NULL DEFAULT 0, ResL3 INT NOT NULL DEFAULT 0, ResL4 INT NOT NULL DEFAULT 0,
  ResL5 INT NOT NULL DEFAULT 0, ResV1 INT NOT NULL DEFAULT 0, ResV2 INT NOT NULL DEFAULT 0, ResV3 INT NOT NULL DEFAULT 0,
  ResV4 INT NOT NULL DEFAULT 0, ResV5 INT NOT NULL DEFAULT 0, RtbL1 INT NULL, RtbL2 INT NULL, RtbL3 INT NULL, RtbL4 INT NULL,
  RtbL5 INT NULL, RtbV1 INT NULL, RtbV2 INT NULL, RtbV3 INT NULL, RtbV4 INT NULL, RtbV5 INT NULL, RotL INT NOT NULL DEFAULT 0, RotV INT NOT NULL DEFAULT 0,
  BonusL INT NOT NULL DEFAULT 0, BonusV INT NOT NULL DEFAULT 0, NSets INT NOT NULL DEFAULT 0, Servicio INT NOT NULL DEFAULT 0,
  Abandono INT NOT NULL DEFAULT 0, Clf VARCHAR(5) NOT NULL DEFAULT '', idEstado INT NOT NULL DEFAULT 0, Minuto INT NOT NULL DEFAULT 0,
  idEstadio INT NOT NULL DEFAULT 0, FechaNBA VARCHAR(10) NOT NULL DEFAULT '', opcQuiniela INT NOT NULL DEFAULT 0, idCalElvitra INT NOT NULL DEFAULT 0,
  idCalSDAPI VARCHAR(60) NOT NULL DEFAULT '', idCalGsm INT NOT NULL DEFAULT 0, usrAlta VARCHAR(100) NOT NULL DEFAULT '',
  UsrModif VARCHAR(100) NOT NULL DEFAULT '', UsrAltaResul VARCHAR(100) NOT NULL DEFAULT '', UsrModifResul VARCHAR(100) NOT NULL DEFAULT '',
  PRIMARY KEY (idCompe, idCal));

CREATE TABLE IF NOT EXISTS Clasificacion (idCompe INT NOT NULL DEFAULT 0, idDeporte INT NOT NULL DEFAULT 0, Temporada INT NOT NULL DEFAULT 0,
  idEquipo INT NOT NULL DEFAULT 0, CodFase INT NOT NULL DEFAULT 0, Jornada INT NOT NULL DEFAULT 0, Grupo VARCHAR(10) NOT NULL DEFAULT '',
  Puesto INT NOT NULL DEFAULT 0, NPuntos INT NOT NULL DEFAULT 0, NPartidosJugados INT NOT NULL DEFAULT 0,
  NPartidosGanados INT NOT NULL DEFAULT 0, NPartidosEmpatados INT NOT NULL DEFAULT 0, NPartidosPerdidos INT NOT NULL DEFAULT 0,
  NGolesAFavor INT NOT NULL DEFAULT 0, NGolesEnContra INT NOT NULL DEFAULT 0, NPuntosCasa INT NOT NULL DEFAULT 0,
  NPartidosJugadosCasa INT NOT NULL DEFAULT 0, NPartidosGanadosCasa INT NOT NULL DEFAULT 0, NPartidosEmpatadosCasa INT NOT NULL DEFAULT 0,
  NPartidosPerdidosCasa INT NOT NULL DEFAULT 0, NGolesAFavorCasa INT NOT NULL DEFAULT 0, NGolesEnContraCasa INT NOT NULL DEFAULT 0,
  NPuntosFuera INT NOT NULL DEFAULT 0, NPartidosJugadosFuera INT NOT NULL DEFAULT 0, NPartidosGanadosFuera INT NOT NULL DEFAULT 0,
  NPartidosEmpatadosFuera INT NOT NULL DEFAULT 0, NPartidosPerdidosFuera INT NOT NULL DEFAULT 0, NGolesAFavorFuera INT NOT NULL DEFAULT 0,
  NGolesEnContraFuera INT NOT NULL DEFAULT 0, PuestoC INT NOT NULL DEFAULT 0, GB INT NOT NULL DEFAULT 0, ConJ INT NOT NULL DEFAULT 0,
  ConG INT NOT NULL DEFAULT 0, ConP INT NOT NULL DEFAULT 0, idEstado INT NOT NULL DEFAULT 0, DifPuestos INT NOT NULL DEFAULT 0,
  Clasificado INT NOT NULL DEFAULT 0, YaClasificado INT NOT NULL DEFAULT 0, KEY (idCompe));
CREATE TABLE IF NOT EXISTS ClasificacionFin LIKE Clasificacion;

-- Queued sends: EnviosPendientes (Generar_Fichero_Para_Envio_Automatico writes, the thread sends) and the
-- remote queue of OE_DLL_XML_MYSQL (Envios_Ficheros / Envios_Resultados).
CREATE TABLE IF NOT EXISTS EnviosPendientes (ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY, idCompe INT NOT NULL DEFAULT 0,
  Siglas VARCHAR(10) NOT NULL DEFAULT '', parametros VARCHAR(200) NOT NULL DEFAULT '', Enviado INT NOT NULL DEFAULT 0,
  FechaPeticion VARCHAR(25) NOT NULL DEFAULT '', FechaEnviado VARCHAR(25) NOT NULL DEFAULT '');
CREATE TABLE IF NOT EXISTS Envios_Ficheros (idFicheroEnviado VARCHAR(30) NOT NULL PRIMARY KEY, FicheroEnviado LONGTEXT);
CREATE TABLE IF NOT EXISTS Envios_Resultados (idEnvio INT NOT NULL AUTO_INCREMENT PRIMARY KEY, idCliente INT NOT NULL DEFAULT 0,
  FechaEnvio VARCHAR(20) NOT NULL DEFAULT '', idServicio INT NOT NULL DEFAULT 0, Servicio TEXT, TipoEnvio VARCHAR(30) NOT NULL DEFAULT '',
  Horainicio VARCHAR(20) NOT NULL DEFAULT '', HoraUltimoMal VARCHAR(20) NOT NULL DEFAULT '', HoraUltimoBien VARCHAR(25) NOT NULL DEFAULT '',
  Finalizado INT NOT NULL DEFAULT 0, Maquina VARCHAR(50) NOT NULL DEFAULT '', Programa VARCHAR(50) NOT NULL DEFAULT '');
CREATE TABLE IF NOT EXISTS Carrusel (idCarrusel INT NOT NULL AUTO_INCREMENT PRIMARY KEY, idCompe INT, idCal INT, idAccion INT,
  Parte INT, Minuto INT, Segundo INT, idEquipo INT, idJugador INT, nbJugador VARCHAR(100), Dorsal INT, iGolesLoc INT, iGolesVis INT,
  idDeleted INT DEFAULT 0);

-- The machines FrmConfig offers (DiscoDat: the transmitter's drive, or REMOTO) and the transmission folder.
INSERT IGNORE INTO Maquinas (idMaquina, nbMaquina, DiscoDat) VALUES (6001, 'TRANSMISOR06', 'c:'), (6002, 'REMOTO06', 'REMOTO');
INSERT IGNORE INTO Directorios (NbDirectorio, pathDirectorio) VALUES ('Transmision', 'Drasara\\Online');
-- Sports: the manual update form (idTipo 4), the SDAPI sports (34) and the STATS sports (50, nbConcepto = feed sport).
INSERT IGNORE INTO Conceptos (idTipo, idConcepto, nbConcepto, nbConceptoGsm) VALUES
  (4, 1, 'Futbol', ''), (4, 3, 'Baloncesto', ''), (34, 1, 'soccerdata', 'soccerdata'), (50, 3, 'basketball', 'basketball');
-- 6001: Elvitra football league (opcResultados 4, competition 8 / season 2024 in the feed), two matches to play.
-- 6002: tennis tournament (Elvitra competition 600, one round of two matches, draw order 1 and 2).
-- 6003: STATS basketball league (opcResultados 6, feed path "nba6"). 30311: the NBA of the STATS Clasificaciones menu.
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idDeporte, Temporada, idEstado, idTipoCompe, idTipoEquipo, opcResultados,
  idCompeElvitra, idSeasonElvitra, idCompeSDAPI, NJornadas) VALUES
  (6001, 'Liga Elvitra 06', 1, 2024, 0, 1, 1, 4, 8, 2024, '', 2),
  (6002, 'Torneo Tenis 06', 12, 2024, 0, 2, 2, 0, 600, 2024, '', 1),
  (6003, 'Liga STATS 06', 3, 2024, 0, 1, 1, 6, 0, 0, 'nba6', 2),
  (30311, 'NBA 06', 3, 2024, 0, 4, 1, 6, 0, 0, 'nba', 82);
INSERT IGNORE INTO CompeticionesFases (idCompe, CodFase, TFases, NJornadas) VALUES (6001, 1, 3, 2), (6002, 1, 1, 1), (6003, 1, 3, 2);
INSERT IGNORE INTO Garbeto_Gsm (idCompe, stageSDAPI, nbCompe, idDeporte, idCompeSDAPI, nbRoundGsm) VALUES
  (6003, '', 'Liga STATS 06', 3, 'nba6', 'Regular Season@@1@@1@@0=1');
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, idDeporte, Pais, Grupo, idEquipoElvitra) VALUES
  (60011, 'Alba 06', 1, 'ESP', '', 6011), (60012, 'Bravo 06', 1, 'ESP', '', 6012),
  (60031, 'Este 06', 3, 'USA', '', 6031), (60032, 'Oeste 06', 3, 'USA', '', 6032),
  (60301, 'Celtas NBA', 3, 'USA', '11', 6301), (60302, 'Lagos NBA', 3, 'USA', '21', 6302);
INSERT IGNORE INTO Calendario (idCompe, idCal, CodFase, Jornada, Orden, Fecha, Hora, idLoc, idVis, nbLoc, nbVis, idEstado, idCalSDAPI) VALUES
  (6001, 1, 0, 1, 1, '20240901', '1800', 60011, 60012, 'Alba 06', 'Bravo 06', 0, ''),
  (6001, 2, 0, 2, 1, '20240908', '1800', 60012, 60011, 'Bravo 06', 'Alba 06', 0, ''),
  (6002, 1, 1, 1, 1, '20240901', '1100', -1, -1, '', '', 0, ''),
  (6002, 2, 1, 1, 2, '20240901', '1300', -1, -1, '', '', 0, ''),
  (6003, 1, 1, 1, 1, '20240901', '0200', 60031, 60032, 'Este 06', 'Oeste 06', 0, '60301'),
  (30311, 1, 1, 1, 1, '20241022', '0130', 60301, 60302, 'Celtas NBA', 'Lagos NBA', 7, '');
-- The NBA standings of round 1 as GARRITOR left them (no key on the table: rewritten on every load); STATS gives the ranks.
DELETE FROM Clasificacion WHERE idCompe = 30311;
INSERT INTO Clasificacion (idCompe, idDeporte, Temporada, idEquipo, CodFase, Jornada, Grupo, Puesto, NPuntos, NPartidosJugados) VALUES
  (30311, 3, 2024, 60301, 1, 1, '11', 0, 1, 1), (30311, 3, 2024, 60302, 1, 1, '21', 0, 0, 1);
-- 6004: SDAPI football league (opcResultados 5, tournament calendar "sdapi6" of the feed, stage Regular Season = phase 1),
-- two matches linked by their feed ids. 6005: tennis tournament (men's singles) for Casar Torneos, not yet matched.
ALTER TABLE Competiciones ADD COLUMN IF NOT EXISTS FechaFin VARCHAR(10) NOT NULL DEFAULT '';
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idDeporte, Temporada, idEstado, idTipoCompe, idTipoEquipo, Division, opcResultados,
  idCompeSDAPI, NJornadas, FechaFin) VALUES
  (6004, 'Liga SDAPI 06', 1, 2024, 0, 1, 1, 0, 5, 'sdapi6', 2, ''), (6005, 'Torneo Previo 06', 12, 2024, 0, 2, 2, 1, 0, '', 1, '20240908');
INSERT IGNORE INTO CompeticionesFases (idCompe, CodFase, TFases, NJornadas) VALUES (6004, 1, 3, 2);
INSERT IGNORE INTO Garbeto_Gsm (idCompe, stageSDAPI, nbCompe, idDeporte, idCompeSDAPI, nbRoundGsm) VALUES
  (6004, '', 'Liga SDAPI 06', 1, 'sdapi6', 'Regular Season=1');
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, idDeporte, Pais, idEquipoSDAPI) VALUES
  (60041, 'Equipo 1', 1, 'ESP', 't6041'), (60042, 'Equipo 2', 1, 'ESP', 't6042');
INSERT IGNORE INTO Calendario (idCompe, idCal, CodFase, Jornada, Orden, Fecha, Hora, FechaUTC, idLoc, idVis, nbLoc, nbVis, idEstado, idCalSDAPI) VALUES
  (6004, 1, 1, 1, 1, '20240901', '1200', '2024-09-01T12:00:00', 60041, 60042, 'Equipo 1', 'Equipo 2', 0, 'g6401'),
  (6004, 2, 1, 2, 1, '20240908', '1200', '2024-09-08T12:00:00', 60042, 60041, 'Equipo 2', 'Equipo 1', 0, 'g6402');
