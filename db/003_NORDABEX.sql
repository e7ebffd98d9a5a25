-- 003_NORDABEX (herramientas XML): the tables and columns its jobs read and write, and the data they run on:
-- 30001 a football league (phase 1 rounds 1-2 played, round 3 to play with lineups, kits and systems; phase 2
-- another league phase), 30002 a motor sport (CMJ), 30003 standings imported from London (type 1000).
USE rallalin_allsports;

CREATE TABLE IF NOT EXISTS Competiciones (idCompe INT NOT NULL PRIMARY KEY);
ALTER TABLE Competiciones ADD COLUMN IF NOT EXISTS nbCompe VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Temporada INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idTipoCompe INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idTipoEquipo INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Division INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idTipoClasificacion INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS NJornadas INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS FechaInicio VARCHAR(8) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS FechaFin VARCHAR(8) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS opcAgencia INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS opcResultados INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS opcCarrusel INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS bdPruebas INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idEstado INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idCompeUnico INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS PuntosGanar INT NOT NULL DEFAULT 3,
  ADD COLUMN IF NOT EXISTS PuntosEmpatar INT NOT NULL DEFAULT 1, ADD COLUMN IF NOT EXISTS PuntosPerder INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS CompeticionesFases (idCompe INT NOT NULL, CodFase INT NOT NULL, PRIMARY KEY (idCompe, CodFase));
ALTER TABLE CompeticionesFases ADD COLUMN IF NOT EXISTS TFases INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS NJornadas INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS NGrupos INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS TGrupos INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS GrupoInicio INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS CompeticionesUID (idCompeUnico INT NOT NULL PRIMARY KEY);
ALTER TABLE CompeticionesUID ADD COLUMN IF NOT EXISTS nbCompe VARCHAR(150) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idCompeElvitra INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Conceptos (idTipo INT NOT NULL, idConcepto INT NOT NULL, PRIMARY KEY (idTipo, idConcepto));
ALTER TABLE Conceptos ADD COLUMN IF NOT EXISTS nbConcepto VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS abrConcepto VARCHAR(20) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS ConceptosDeportes (idDeporte INT NOT NULL, idTipo INT NOT NULL, idConcepto INT NOT NULL, PRIMARY KEY (idDeporte, idTipo, idConcepto));
ALTER TABLE ConceptosDeportes ADD COLUMN IF NOT EXISTS nbConcepto VARCHAR(100) NOT NULL DEFAULT '';

CREATE TABLE IF NOT EXISTS Equipos (idEquipo INT NOT NULL PRIMARY KEY);
ALTER TABLE Equipos ADD COLUMN IF NOT EXISTS nbEquipo VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS EquiposTemporadas (idCompe INT NOT NULL, idEquipo INT NOT NULL, PRIMARY KEY (idCompe, idEquipo));
ALTER TABLE EquiposTemporadas ADD COLUMN IF NOT EXISTS JorFaseConfirmada INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idEquipacion INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idSistema INT NOT NULL DEFAULT 0;
-- Kit colours per garment (idPrenda 1-3) of each of a team's kits (idEquipacion 1-4).
CREATE TABLE IF NOT EXISTS Equipaciones (idEquipo INT NOT NULL, idEquipacion INT NOT NULL, idPrenda INT NOT NULL,
  PRIMARY KEY (idEquipo, idEquipacion, idPrenda));
ALTER TABLE Equipaciones ADD COLUMN IF NOT EXISTS codColor INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS codColorHtml VARCHAR(6) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Jugadores (idJugador INT NOT NULL PRIMARY KEY);
ALTER TABLE Jugadores ADD COLUMN IF NOT EXISTS nbJugador VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idDemarcacion INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Dorsal VARCHAR(10) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS DorsalSeleccion VARCHAR(10) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idEquipo INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idEquipoPlantilla INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS JugadoresTemporadas (idCompe INT NOT NULL, idJugador INT NOT NULL, PRIMARY KEY (idCompe, idJugador));
ALTER TABLE JugadoresTemporadas ADD COLUMN IF NOT EXISTS idEquipo INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Dorsal VARCHAR(10) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idPuesto INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idPosicion INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idEquipoPlantilla INT NOT NULL DEFAULT 0;
-- Line-up systems and their positions (idPosicionCampo: the box 0-10 on the pitch picture).
CREATE TABLE IF NOT EXISTS SistemasJuego (idSistema INT NOT NULL PRIMARY KEY);
ALTER TABLE SistemasJuego ADD COLUMN IF NOT EXISTS nbSistema VARCHAR(50) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idSistemaElvitra VARCHAR(20) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS SistemasPosiciones (idSistema INT NOT NULL, idPosicion INT NOT NULL, PRIMARY KEY (idSistema, idPosicion));
ALTER TABLE SistemasPosiciones ADD COLUMN IF NOT EXISTS idPosicionCampo INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idSistemaElvitra VARCHAR(20) NOT NULL DEFAULT '';

CREATE TABLE IF NOT EXISTS Calendario (idCompe INT NOT NULL, idCal INT NOT NULL, PRIMARY KEY (idCompe, idCal));
ALTER TABLE Calendario ADD COLUMN IF NOT EXISTS CodFase INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Jornada INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Grupo VARCHAR(10) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Fecha VARCHAR(8) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Hora VARCHAR(4) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS FechaNBA VARCHAR(40) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idLoc INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idVis INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS nbLoc VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS nbVis VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idLoc2 INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idVis2 INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS nbLoc2 VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS nbVis2 VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS ResLoc INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS ResVis INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idEstado INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS GSDirecto INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS PaisLoc VARCHAR(10) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS PaisVis VARCHAR(10) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Clf VARCHAR(2) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idCalDavis INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Orden INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS CalendarioArbitros (idCompe INT NOT NULL DEFAULT 0, KEY (idCompe));
ALTER TABLE CalendarioArbitros ADD COLUMN IF NOT EXISTS idCal INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idOrden INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idArbitro INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Arbitros (idArbitro INT NOT NULL PRIMARY KEY);
ALTER TABLE Arbitros ADD COLUMN IF NOT EXISTS nbArbitro VARCHAR(100) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Clasificacion (idCompe INT NOT NULL DEFAULT 0, KEY (idCompe));
ALTER TABLE Clasificacion ADD COLUMN IF NOT EXISTS idEquipo INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS CodFase INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Jornada INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Grupo VARCHAR(10) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Puesto INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS NPuntos INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS NPartidosJugados INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS NPartidosGanados INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS NPartidosEmpatados INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS NPartidosPerdidos INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS NGolesAFavor INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS NGolesEnContra INT NOT NULL DEFAULT 0;

CREATE TABLE IF NOT EXISTS Maquinas (nbMaquina VARCHAR(50) NOT NULL PRIMARY KEY);
ALTER TABLE Maquinas ADD COLUMN IF NOT EXISTS DiscoDat VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Servidor INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Transmisor INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idMaquina INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS DiscoProgramas VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS DiscoActualizarProgramas VARCHAR(100) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Servicios (idServicio INT NOT NULL PRIMARY KEY);
ALTER TABLE Servicios ADD COLUMN IF NOT EXISTS idCompe INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idCliente INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS SiglasProducto VARCHAR(10) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idTabla INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idEquipo INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS ClientesMaster (idClienteMaster INT NOT NULL PRIMARY KEY);
ALTER TABLE ClientesMaster ADD COLUMN IF NOT EXISTS nbClienteMaster VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Contacto1_Nombre VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Contacto1_Telefono VARCHAR(30) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Contacto1_email VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Contacto2_Nombre VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Contacto2_Telefono VARCHAR(30) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Contacto2_email VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Contacto3_Nombre VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Contacto3_Telefono VARCHAR(30) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Contacto3_email VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idClienteValde INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Clientes (idCliente INT NOT NULL PRIMARY KEY);
ALTER TABLE Clientes ADD COLUMN IF NOT EXISTS nbCliente VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idTipoEnvio INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idClienteMaster INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Listas (idLista INT NOT NULL PRIMARY KEY);
ALTER TABLE Listas ADD COLUMN IF NOT EXISTS nbLista VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idTipoLista INT NOT NULL DEFAULT 0;
-- Mode 2 (OPCION=2): the requests queued for another machine (Generar_Fichero_Para_Envio_Automatico).
CREATE TABLE IF NOT EXISTS EnviosPendientes (idEnvioPendiente INT NOT NULL AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE EnviosPendientes ADD COLUMN IF NOT EXISTS idCompe INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Siglas VARCHAR(10) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Enviado INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS FechaPeticion VARCHAR(20) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS FechaEnviado VARCHAR(20) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Envios_Resultados (idEnvio INT NOT NULL AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE Envios_Resultados ADD COLUMN IF NOT EXISTS TipoEnvio VARCHAR(30) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS FechaEnvio VARCHAR(20) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idCliente INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idServicio INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Servicio TEXT, ADD COLUMN IF NOT EXISTS HoraInicio VARCHAR(20) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS HoraUltimoBien VARCHAR(20) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS HoraUltimoMal VARCHAR(20) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Finalizado INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS ContadorBien INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS ContadorMal INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Maquina VARCHAR(50) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Programa VARCHAR(50) NOT NULL DEFAULT '';

-- Rows
INSERT IGNORE INTO Conceptos (idTipo, idConcepto, nbConcepto, abrConcepto) VALUES
  (4, 1, 'Fútbol Masculino', 'FUT'), (4, 11, 'Fórmula 1', 'F1'), (22, 1, 'Final', ''), (22, 2, 'Semifinales', '');
INSERT IGNORE INTO ConceptosDeportes (idDeporte, idTipo, idConcepto, nbConcepto) VALUES
  (0, 8, 0, 'Sin comenzar'), (0, 8, 7, 'Finalizado'), (0, 1, 1, 'Portero'), (0, 1, 2, 'Defensa'), (0, 1, 3, 'Centrocampista');
-- This machine: transmitter whose files stay here (DiscoDat 'c:') and start point of the programs.
INSERT IGNORE INTO Maquinas (nbMaquina, DiscoDat, Servidor, Transmisor, DiscoProgramas, DiscoActualizarProgramas)
  SELECT UPPER(@@hostname), 'c:', 0, 1, 'c:', 'c:';
UPDATE Maquinas SET DiscoProgramas = 'c:', DiscoActualizarProgramas = 'c:' WHERE nbMaquina = UPPER(@@hostname) AND DiscoProgramas = '';

INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idDeporte, Temporada, idTipoCompe, idTipoEquipo, Division, idTipoClasificacion,
  NJornadas, FechaInicio, FechaFin, opcAgencia, opcResultados, opcCarrusel, bdPruebas, idEstado, idCompeUnico) VALUES
  (30001, 'Liga NORDABEX', 1, 2024, 2, 1, 1, 1, 3, '20240101', '20240601', 0, 1, 1, 0, 0, 30000),
  (30002, 'Mundial F1 NORDABEX', 11, 2024, 7, 1, 1, 10000, 2, '20240101', '20241201', 0, 1, 0, 0, 0, 0),
  (30003, 'Liga Londres NORDABEX', 1, 2024, 1, 1, 1, 1000, 2, '20240101', '20240601', 0, 1, 0, 0, 0, 0);
INSERT IGNORE INTO CompeticionesUID (idCompeUnico, nbCompe, idDeporte) VALUES (30000, 'Liga NORDABEX', 1);
-- 30004: a carousel competition (opcCarrusel) with a match today: the CRF screen lists those with matches on its day.
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idDeporte, Temporada, idTipoCompe, idTipoEquipo, NJornadas, opcCarrusel) VALUES
  (30004, 'Copa NORDABEX', 1, 2024, 2, 1, 1, 1);
INSERT IGNORE INTO CompeticionesFases (idCompe, CodFase, TFases, NJornadas, NGrupos, TGrupos, GrupoInicio) VALUES
  (30001, 1, 3, 3, 0, 0, 0), (30001, 2, 3, 1, 0, 0, 0);
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, idDeporte) VALUES
  (30011, 'Arga CF', 1), (30012, 'Boira FC', 1), (30013, 'Cinca UD', 1), (30014, 'Deba CD', 1);
INSERT IGNORE INTO EquiposTemporadas (idCompe, idEquipo, JorFaseConfirmada, idEquipacion, idSistema) VALUES
  (30001, 30011, 0, 1, 1), (30001, 30012, 0, 2, 1), (30001, 30013, 0, 1, 1), (30001, 30014, 0, 1, 1);
INSERT IGNORE INTO Calendario (idCompe, idCal, CodFase, Jornada, Fecha, Hora, idLoc, idVis, nbLoc, nbVis, ResLoc, ResVis, idEstado, GSDirecto) VALUES
  (30001, 1, 1, 1, '20240107', '1800', 30011, 30012, 'Arga CF', 'Boira FC', 2, 0, 7, 0),
  (30001, 2, 1, 1, '20240107', '2000', 30013, 30014, 'Cinca UD', 'Deba CD', 1, 1, 7, 0),
  (30001, 3, 1, 2, '20240114', '1800', 30012, 30013, 'Boira FC', 'Cinca UD', 3, 1, 7, 0),
  (30001, 4, 1, 2, '20240114', '2000', 30014, 30011, 'Deba CD', 'Arga CF', 0, 1, 7, 0),
  (30001, 5, 1, 3, '20240121', '1800', 30011, 30013, 'Arga CF', 'Cinca UD', 0, 0, 0, 1),
  (30001, 6, 1, 3, '20240121', '2000', 30012, 30014, 'Boira FC', 'Deba CD', 0, 0, 0, 1),
  (30001, 7, 2, 1, '20240128', '1800', 30011, 30012, 'Arga CF', 'Boira FC', 0, 0, 0, 0),
  (30001, 8, 2, 1, '20240128', '2000', 30013, 30014, 'Cinca UD', 'Deba CD', 0, 0, 0, 0);
DELETE FROM Calendario WHERE idCompe = 30004;
INSERT INTO Calendario (idCompe, idCal, CodFase, Jornada, Fecha, Hora, idLoc, idVis, nbLoc, nbVis, ResLoc, ResVis, idEstado) VALUES
  (30004, 1, 1, 1, DATE_FORMAT(CURDATE(), '%Y%m%d'), '1800', 30013, 30014, 'Cinca UD', 'Deba CD', 1, 0, 7);
INSERT IGNORE INTO Arbitros (idArbitro, nbArbitro) VALUES (30001, 'Ruiz Ortega');
DELETE FROM CalendarioArbitros WHERE idCompe = 30001;
INSERT INTO CalendarioArbitros (idCompe, idCal, idOrden, idArbitro) VALUES (30001, 5, 1, 30001);
-- Squads: 13 players per team, 11 starters (idPuesto 1, the first a goalkeeper) and 2 substitutes (10).
INSERT IGNORE INTO Jugadores (idJugador, nbJugador, idDeporte, idDemarcacion, Dorsal, idEquipo, idEquipoPlantilla)
  SELECT e.seq * 100 + j.seq, CONCAT('Jugador ', e.seq, '-', LPAD(j.seq, 2, '0')), 1, IF(j.seq = 1, 1, 2), j.seq, 30010 + e.seq, 30010 + e.seq
  FROM seq_1_to_4 e, seq_1_to_13 j;
INSERT IGNORE INTO JugadoresTemporadas (idCompe, idJugador, idEquipo, Dorsal, idPuesto, idPosicion, idEquipoPlantilla)
  SELECT 30001, e.seq * 100 + j.seq, 30010 + e.seq, j.seq, IF(j.seq <= 11, 1, 10), 0, 30010 + e.seq FROM seq_1_to_4 e, seq_1_to_13 j;
-- Kits 1 (home: red shirt) and 2 (away: white shirt) of each team, garments 1-3.
DELETE FROM Equipaciones WHERE idEquipo BETWEEN 30011 AND 30014;
INSERT INTO Equipaciones (idEquipo, idEquipacion, idPrenda, codColor, codColorHtml)
  SELECT 30010 + e.seq, k.seq, p.seq, 0, ELT((k.seq - 1) * 3 + p.seq, 'FF0000', 'FFFFFF', '000000', 'FFFFFF', '0000FF', 'FFFFFF')
  FROM seq_1_to_4 e, seq_1_to_2 k, seq_1_to_3 p;
INSERT IGNORE INTO SistemasJuego (idSistema, nbSistema, idSistemaElvitra) VALUES (1, '4-4-2', '442');
INSERT IGNORE INTO SistemasPosiciones (idSistema, idPosicion, idPosicionCampo, idSistemaElvitra)
  SELECT 1, seq, seq - 1, '442' FROM seq_1_to_11;

-- Two master clients (the TC1 grid lists ClientesMaster; a TC1 holds the competitions of its Clientes' services).
INSERT IGNORE INTO ClientesMaster (idClienteMaster, nbClienteMaster, Contacto1_Nombre, Contacto1_email) VALUES
  (30001, 'Diario NORDABEX', 'Redacción', 'redaccion@localhost'), (30002, 'Radio NORDABEX', 'Deportes', 'deportes@localhost');
INSERT IGNORE INTO Clientes (idCliente, nbCliente, idTipoEnvio, idClienteMaster) VALUES
  (30001, 'Diario NORDABEX web', 1, 30001), (30002, 'Radio NORDABEX web', 1, 30002);
INSERT IGNORE INTO Servicios (idServicio, idCompe, idCliente, siglasProducto, idTabla, idEquipo) VALUES
  (30001, 30001, 30001, 'CSF', 0, 0), (30002, 30001, 30001, 'PRF', 0, 0), (30003, 30003, 30002, 'CSF', 0, 0);
INSERT IGNORE INTO Listas (idLista, nbLista, idTipoLista) VALUES (30001, 'Ligas NORDABEX', 4);

-- 30003: standings as London sent them (rounds 1-2); the standings editor rewrites Puesto.
DELETE FROM Clasificacion WHERE idCompe = 30003;
INSERT INTO Clasificacion (idCompe, idEquipo, CodFase, Jornada, Grupo, Puesto, NPuntos, NPartidosJugados) VALUES
  (30003, 30011, 0, 2, '', 1, 6, 2), (30003, 30012, 0, 2, '', 2, 3, 2), (30003, 30013, 0, 2, '', 3, 1, 2);

-- 30002 (Formula 1, sport 11) at the end of the season: CMP (teams, ClasificacionFin) and CMJ (drivers, ClasificacionPruebas).
CREATE TABLE IF NOT EXISTS ClasificacionFin (idCompe INT NOT NULL DEFAULT 0, KEY (idCompe));
ALTER TABLE ClasificacionFin ADD COLUMN IF NOT EXISTS idEquipo INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS CodFase INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Jornada INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Grupo VARCHAR(10) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Puesto INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS NPuntos INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS ClasificacionPruebas (idCompe INT NOT NULL DEFAULT 0, KEY (idCompe));
ALTER TABLE ClasificacionPruebas ADD COLUMN IF NOT EXISTS idClf INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Jornada INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Puesto INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idPrueba INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idJugador INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idEquipo INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Puntos DECIMAL(10,2) NOT NULL DEFAULT 0;
DELETE FROM ClasificacionFin WHERE idCompe = 30002;
INSERT INTO ClasificacionFin (idCompe, idEquipo, CodFase, Jornada, Grupo, Puesto, NPuntos) VALUES
  (30002, 30011, 0, 2, '', 1, 43), (30002, 30012, 0, 2, '', 2, 30);
DELETE FROM ClasificacionPruebas WHERE idCompe = 30002;
INSERT INTO ClasificacionPruebas (idCompe, idClf, Jornada, Puesto, idPrueba, idJugador, idEquipo, Puntos) VALUES
  (30002, 1, 2, 1, 2, 101, 30011, 43), (30002, 1, 2, 2, 2, 201, 30012, 30);
-- 30001: the goals of rounds 1-2 in the carousel (DCG: goals and penalties count, the own goal does not); 30004's of today.
CREATE TABLE IF NOT EXISTS Carrusel (idCarrusel INT NOT NULL AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE Carrusel ADD COLUMN IF NOT EXISTS idCompe INT, ADD COLUMN IF NOT EXISTS idCal INT, ADD COLUMN IF NOT EXISTS idAccion INT,
  ADD COLUMN IF NOT EXISTS Parte INT, ADD COLUMN IF NOT EXISTS Minuto INT, ADD COLUMN IF NOT EXISTS idEquipo INT,
  ADD COLUMN IF NOT EXISTS idJugador INT, ADD COLUMN IF NOT EXISTS nbJugador VARCHAR(100), ADD COLUMN IF NOT EXISTS idDeleted INT DEFAULT 0;
DELETE FROM Carrusel WHERE idCompe IN (30001, 30004);
INSERT INTO Carrusel (idCompe, idCal, idAccion, Parte, Minuto, idEquipo, idJugador, nbJugador, idDeleted) VALUES
  (30001, 1, 1, 1, 12, 30011, 109, 'Jugador 1-09', 0), (30001, 1, 4, 2, 70, 30011, 109, 'Jugador 1-09', 0),
  (30001, 2, 1, 1, 30, 30013, 309, 'Jugador 3-09', 0), (30001, 2, 3, 2, 88, 30013, 409, 'Jugador 4-09', 0),
  (30001, 3, 1, 1, 5, 30012, 209, 'Jugador 2-09', 0), (30001, 4, 1, 2, 60, 30011, 110, 'Jugador 1-10', 0),
  (30004, 1, 1, 1, 25, 30013, 309, 'Jugador 3-09', 0);
-- TPA's time zones (the other tables it writes, Paises and Televisiones, hold other parts' rows too).
CREATE TABLE IF NOT EXISTS TimeZones (idZona INT NOT NULL PRIMARY KEY);
ALTER TABLE TimeZones ADD COLUMN IF NOT EXISTS UTCVerano VARCHAR(10) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS UTCInvierno VARCHAR(10) NOT NULL DEFAULT '';
INSERT IGNORE INTO TimeZones (idZona, UTCVerano, UTCInvierno) VALUES (30001, '+2', '+1');
-- The CCO list holds the league.
CREATE TABLE IF NOT EXISTS Listas_Items (idLista INT NOT NULL DEFAULT 0, KEY (idLista));
ALTER TABLE Listas_Items ADD COLUMN IF NOT EXISTS idItem INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idTipoItem INT NOT NULL DEFAULT 0;
INSERT INTO Listas_Items (idLista, idItem, idTipoItem) SELECT 30001, 30001, 0 FROM DUAL
  WHERE NOT EXISTS (SELECT 1 FROM Listas_Items WHERE idLista = 30001 AND idItem = 30001);
