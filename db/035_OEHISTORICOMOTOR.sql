-- 035_OEHISTORICOMOTOR (OE_HISTORICO_MOTOR.exe): históricos de F1 (His_F1_*) y motociclismo (His_Mt_*).
-- Columnas que leen y escriben sus trabajos y filas (ids 35001-35999) de la temporada pasada.
USE rallalin_allsports;

CREATE TABLE IF NOT EXISTS Conceptos (idTipo INT NOT NULL, idConcepto INT NOT NULL, PRIMARY KEY (idTipo, idConcepto));
ALTER TABLE Conceptos ADD COLUMN IF NOT EXISTS nbConcepto VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS abrConcepto VARCHAR(20) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Competiciones (idCompe INT NOT NULL PRIMARY KEY);
ALTER TABLE Competiciones ADD COLUMN IF NOT EXISTS nbCompe VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Temporada INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Division INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idEstado INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idTipoEquipo INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS CompeticionesUID_Detalle (idCompe INT NOT NULL);
ALTER TABLE CompeticionesUID_Detalle ADD COLUMN IF NOT EXISTS idCompeUnico INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Temporada INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Calendario (idCompe INT NOT NULL, idCal INT NOT NULL, PRIMARY KEY (idCompe, idCal));
ALTER TABLE Calendario ADD COLUMN IF NOT EXISTS Jornada INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Fecha VARCHAR(8) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS nbLoc VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS PaisLoc VARCHAR(10) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idEstadio INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Estadios (idEstadio INT NOT NULL PRIMARY KEY);
ALTER TABLE Estadios ADD COLUMN IF NOT EXISTS nbEstadio VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Pais VARCHAR(10) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Localidad VARCHAR(100) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Paises (Pais VARCHAR(10) NOT NULL PRIMARY KEY);
ALTER TABLE Paises ADD COLUMN IF NOT EXISTS PaisINT VARCHAR(10) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Jugadores (idJugador INT NOT NULL PRIMARY KEY);
ALTER TABLE Jugadores ADD COLUMN IF NOT EXISTS nbJugador VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Pais VARCHAR(10) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Equipos (idEquipo INT NOT NULL PRIMARY KEY);
ALTER TABLE Equipos ADD COLUMN IF NOT EXISTS nbEquipo VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS ClasificacionPruebas (idCompe INT NOT NULL DEFAULT 0, KEY (idCompe));
ALTER TABLE ClasificacionPruebas ADD COLUMN IF NOT EXISTS idClf INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Jornada INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Puesto INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idPruebaUnico INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idJugador INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idEquipo INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Puntos INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Vueltas INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Tiempo_hor INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Tiempo_min INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Tiempo_seg INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Tiempo_dec INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Abandono INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Descalificado INT NOT NULL DEFAULT 0;
-- Carrera (idPruebaUnico 1) y parrilla (5) de una jornada comparten idCompe, idClf, Jornada y Puesto:
-- una clave primaria sobre esas cuatro columnas (tablas creadas en otro orden) no las admite.
ALTER TABLE ClasificacionPruebas DROP INDEX IF EXISTS `PRIMARY`;
CREATE TABLE IF NOT EXISTS Noticias (idNoticia INT AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS idSeccion INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Noticia TEXT,
  ADD COLUMN IF NOT EXISTS Titulo TEXT, ADD COLUMN IF NOT EXISTS Subtitulo VARCHAR(255) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS FechaCreacion VARCHAR(25) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS HoraCreacion VARCHAR(10) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Prioridad INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idAccion INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idRevision INT NOT NULL DEFAULT 0;

-- Puntos en décimas, DECIMAL como en ClasificacionPruebas (de donde se copian como texto).
-- Las tablas históricas, iguales para F1 y motos (las de circuitos llevan un juego de récord por clase en motos).
CREATE TABLE IF NOT EXISTS His_F1_GrandesPremios (NidGP INT NOT NULL PRIMARY KEY, GranPremio VARCHAR(100) NOT NULL DEFAULT '',
  NidEstadioGS INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS His_F1_Calendario (id INT AUTO_INCREMENT PRIMARY KEY, Temporada INT NOT NULL DEFAULT 0,
  Modalidad INT NOT NULL DEFAULT 0, Jornada INT NOT NULL DEFAULT 0, NidGP INT NOT NULL DEFAULT 0, GP VARCHAR(100) NOT NULL DEFAULT '',
  Fecha VARCHAR(8) NOT NULL DEFAULT '', idEstadio INT NOT NULL DEFAULT 0, PaisLoc VARCHAR(10) NOT NULL DEFAULT '');
CREATE TABLE IF NOT EXISTS His_F1_Resultados (id INT AUTO_INCREMENT PRIMARY KEY, Temporada INT NOT NULL DEFAULT 0,
  Modalidad INT NOT NULL DEFAULT 0, Fecha VARCHAR(8) NOT NULL DEFAULT '', Jornada INT NOT NULL DEFAULT 0, NidGP INT NOT NULL DEFAULT 0,
  GranPremio VARCHAR(100) NOT NULL DEFAULT '', SiglasGP VARCHAR(10) NOT NULL DEFAULT '', Puesto INT NOT NULL DEFAULT 0,
  PuestoTxt VARCHAR(10) NOT NULL DEFAULT '', NidJugador INT NOT NULL DEFAULT 0, Jugador VARCHAR(100) NOT NULL DEFAULT '',
  Pais VARCHAR(10) NOT NULL DEFAULT '', NidEquipo INT NOT NULL DEFAULT 0, Equipo VARCHAR(100) NOT NULL DEFAULT '',
  Tiempo VARCHAR(20) NOT NULL DEFAULT '', TiempoTxt VARCHAR(20) NOT NULL DEFAULT '', Vueltas INT NOT NULL DEFAULT 0,
  Puntos DECIMAL(10,2) NOT NULL DEFAULT 0, PtoParrilla INT NOT NULL DEFAULT 0, NidEquipoUnico INT NOT NULL DEFAULT 0,
  Abandono INT NOT NULL DEFAULT 0, Descalificado INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS His_F1_ClasificacionJugadores (ID INT AUTO_INCREMENT PRIMARY KEY, Temporada INT NOT NULL DEFAULT 0,
  Modalidad INT NOT NULL DEFAULT 0, orden INT NOT NULL DEFAULT 0, Puesto INT NOT NULL DEFAULT 0, NidJugador INT NOT NULL DEFAULT 0,
  Jugador VARCHAR(100) NOT NULL DEFAULT '', Pais VARCHAR(10) NOT NULL DEFAULT '', NidEquipo INT NOT NULL DEFAULT 0,
  Equipo VARCHAR(100) NOT NULL DEFAULT '', Puntos DECIMAL(10,2) NOT NULL DEFAULT 0, Poles INT NOT NULL DEFAULT 0,
  VueltaRapida INT NOT NULL DEFAULT 0, NidEquipoUnico INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS His_F1_ClasificacionEquipos (id INT AUTO_INCREMENT PRIMARY KEY, Temporada INT NOT NULL DEFAULT 0,
  Modalidad INT NOT NULL DEFAULT 0, Puesto INT NOT NULL DEFAULT 0, NidEquipo INT NOT NULL DEFAULT 0,
  Equipo VARCHAR(100) NOT NULL DEFAULT '', Puntos DECIMAL(10,2) NOT NULL DEFAULT 0, NidEquipoUnico INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS His_F1_VueltaRapida (id INT AUTO_INCREMENT PRIMARY KEY, Tipo INT NOT NULL DEFAULT 0,
  Temporada INT NOT NULL DEFAULT 0, Modalidad INT NOT NULL DEFAULT 0, Circuito VARCHAR(100) NOT NULL DEFAULT '',
  NidCircuito INT NOT NULL DEFAULT 0, Jugador VARCHAR(100) NOT NULL DEFAULT '', NidJugador INT NOT NULL DEFAULT 0,
  Equipo VARCHAR(100) NOT NULL DEFAULT '', NidEquipo INT NOT NULL DEFAULT 0, Pais VARCHAR(10) NOT NULL DEFAULT '',
  Tiempo VARCHAR(20) NOT NULL DEFAULT '');
CREATE TABLE IF NOT EXISTS His_F1_Circuitos (Nid_Estadio INT NOT NULL PRIMARY KEY, Estadio VARCHAR(100) NOT NULL DEFAULT '',
  `RecordAño` INT NULL, RecordPiloto VARCHAR(100) NULL, RecordNidJugador INT NULL, RecordEquipo VARCHAR(100) NULL,
  RecordNidEquipo INT NULL, RecordTiempo VARCHAR(20) NULL);
CREATE TABLE IF NOT EXISTS His_Mt_GrandesPremios LIKE His_F1_GrandesPremios;
CREATE TABLE IF NOT EXISTS His_Mt_Calendario LIKE His_F1_Calendario;
CREATE TABLE IF NOT EXISTS His_Mt_Resultados LIKE His_F1_Resultados;
CREATE TABLE IF NOT EXISTS His_Mt_ClasificacionJugadores LIKE His_F1_ClasificacionJugadores;
CREATE TABLE IF NOT EXISTS His_Mt_ClasificacionEquipos LIKE His_F1_ClasificacionEquipos;
CREATE TABLE IF NOT EXISTS His_Mt_VueltaRapida LIKE His_F1_VueltaRapida;
CREATE TABLE IF NOT EXISTS His_Mt_Circuitos (Nid_Estadio INT NOT NULL PRIMARY KEY, Estadio VARCHAR(100) NOT NULL DEFAULT '');
ALTER TABLE His_Mt_Circuitos
  ADD COLUMN IF NOT EXISTS `RecordAño_1` INT NULL, ADD COLUMN IF NOT EXISTS RecordPiloto_1 VARCHAR(100) NULL,
  ADD COLUMN IF NOT EXISTS RecordNidJugador_1 INT NULL, ADD COLUMN IF NOT EXISTS RecordEquipo_1 VARCHAR(100) NULL,
  ADD COLUMN IF NOT EXISTS RecordNidEquipo_1 INT NULL, ADD COLUMN IF NOT EXISTS RecordTiempo_1 VARCHAR(20) NULL,
  ADD COLUMN IF NOT EXISTS `RecordAño_2` INT NULL, ADD COLUMN IF NOT EXISTS RecordPiloto_2 VARCHAR(100) NULL,
  ADD COLUMN IF NOT EXISTS RecordNidJugador_2 INT NULL, ADD COLUMN IF NOT EXISTS RecordEquipo_2 VARCHAR(100) NULL,
  ADD COLUMN IF NOT EXISTS RecordNidEquipo_2 INT NULL, ADD COLUMN IF NOT EXISTS RecordTiempo_2 VARCHAR(20) NULL,
  ADD COLUMN IF NOT EXISTS `RecordAño_3` INT NULL, ADD COLUMN IF NOT EXISTS RecordPiloto_3 VARCHAR(100) NULL,
  ADD COLUMN IF NOT EXISTS RecordNidJugador_3 INT NULL, ADD COLUMN IF NOT EXISTS RecordEquipo_3 VARCHAR(100) NULL,
  ADD COLUMN IF NOT EXISTS RecordNidEquipo_3 INT NULL, ADD COLUMN IF NOT EXISTS RecordTiempo_3 VARCHAR(20) NULL;

-- Filas: la temporada pasada (la que ofrecen frmCarga y frmRecords). Deportes 11 (F1) y 10 (motociclismo).
SET @t = YEAR(CURDATE()) - 1;
INSERT IGNORE INTO Conceptos (idTipo, idConcepto, nbConcepto, abrConcepto) VALUES (4, 11, 'Fórmula 1', 'F1'), (4, 10, 'Motociclismo', 'MOT');
INSERT IGNORE INTO Paises (Pais, PaisINT) VALUES ('ESP', 'ESP'), ('ITA', 'ITA'), ('FRA', 'FRA');
DELETE FROM Competiciones WHERE idCompe BETWEEN 35001 AND 35999;
INSERT INTO Competiciones (idCompe, nbCompe, idDeporte, Temporada, Division) VALUES
  (35001, 'Fórmula 1 035', 11, @t, 1), (35002, 'MotoGP 035', 10, @t, 3);
DELETE FROM CompeticionesUID_Detalle WHERE idCompe BETWEEN 35001 AND 35999;
INSERT INTO CompeticionesUID_Detalle (idCompe, idCompeUnico, Temporada) VALUES (35001, 7303, @t), (35002, 7300, @t);
INSERT IGNORE INTO Estadios (idEstadio, nbEstadio, idDeporte, Pais, Localidad) VALUES
  (35001, 'Circuit de Catalunya 035', 11, 'ESP', 'Montmeló'), (35002, 'Autodromo di Monza 035', 11, 'ITA', 'Monza'),
  (35003, 'Circuito de Jerez 035', 10, 'ESP', 'Jerez'), (35004, 'Autodromo del Mugello 035', 10, 'ITA', 'Scarperia');
DELETE FROM Calendario WHERE idCompe BETWEEN 35001 AND 35999;
INSERT INTO Calendario (idCompe, idCal, Jornada, Fecha, nbLoc, PaisLoc, idEstadio) VALUES
  (35001, 1, 1, CONCAT(@t, '0601'), 'GP de España', 'ESP', 35001), (35001, 2, 2, CONCAT(@t, '0907'), 'GP de Italia', 'ITA', 35002),
  (35002, 1, 1, CONCAT(@t, '0427'), 'GP de España', 'ESP', 35003), (35002, 2, 2, CONCAT(@t, '0601'), 'GP de Italia', 'ITA', 35004);
INSERT IGNORE INTO Jugadores (idJugador, nbJugador, Pais, idDeporte) VALUES
  (35001, 'Piloto Uno 035', 'ESP', 11), (35002, 'Piloto Dos 035', 'ITA', 11), (35003, 'Piloto Tres 035', 'FRA', 11),
  (35011, 'Motorista Uno 035', 'ESP', 10), (35012, 'Motorista Dos 035', 'ITA', 10);
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, idDeporte) VALUES
  (35001, 'Escudería Roja 035', 11), (35002, 'Escudería Azul 035', 11), (35011, 'Equipo Moto 035', 10);
-- Puntos en décimas (250 = 25 puntos). Carrera: idClf 1 / idPruebaUnico 1; parrilla: 1 / 5;
-- general de pilotos: 99 / 101 y de equipos: 99 / 104, en la última jornada.
DELETE FROM ClasificacionPruebas WHERE idCompe BETWEEN 35001 AND 35999;
INSERT INTO ClasificacionPruebas (idCompe, idClf, idPruebaUnico, Jornada, Puesto, idJugador, idEquipo, Puntos, Vueltas,
  Tiempo_hor, Tiempo_min, Tiempo_seg, Tiempo_dec, Abandono) VALUES
  (35001, 1, 1, 1, 1, 35001, 35001, 250, 0, 1, 32, 5, 123, 0), (35001, 1, 1, 1, 2, 35002, 35002, 180, 0, 1, 32, 9, 456, 0),
  (35001, 1, 1, 1, 3, 35003, 35001, 150, 0, 1, 32, 30, 0, 0),
  (35001, 1, 5, 1, 1, 35002, 35002, 0, 0, 0, 1, 16, 100, 0), (35001, 1, 5, 1, 2, 35001, 35001, 0, 0, 0, 1, 16, 300, 0),
  (35001, 1, 5, 1, 3, 35003, 35001, 0, 0, 0, 1, 17, 0, 0),
  (35001, 1, 1, 2, 1, 35002, 35002, 250, 0, 1, 20, 1, 1, 0), (35001, 1, 1, 2, 2, 35003, 35001, 180, 0, 1, 20, 4, 500, 0),
  (35001, 1, 1, 2, 3, 35001, 35001, 150, 1, 0, 0, 0, 0, 0),
  (35001, 1, 5, 2, 1, 35002, 35002, 0, 0, 0, 1, 19, 900, 0), (35001, 1, 5, 2, 2, 35003, 35001, 0, 0, 0, 1, 20, 0, 0),
  (35001, 99, 101, 2, 1, 35002, 35002, 430, 0, 0, 0, 0, 0, 0), (35001, 99, 101, 2, 2, 35001, 35001, 400, 0, 0, 0, 0, 0, 0),
  (35001, 99, 101, 2, 3, 35003, 35001, 330, 0, 0, 0, 0, 0, 0),
  (35001, 99, 104, 2, 1, 0, 35001, 730, 0, 0, 0, 0, 0, 0), (35001, 99, 104, 2, 2, 0, 35002, 430, 0, 0, 0, 0, 0, 0),
  (35002, 1, 1, 1, 1, 35011, 35011, 250, 0, 0, 41, 20, 0, 0), (35002, 1, 1, 1, 2, 35012, 35011, 200, 0, 0, 41, 22, 0, 0),
  (35002, 1, 1, 2, 1, 35012, 35011, 250, 0, 0, 40, 1, 0, 0), (35002, 1, 1, 2, 2, 35011, 35011, 200, 0, 0, 40, 3, 0, 0),
  (35002, 99, 101, 2, 1, 35011, 35011, 450, 0, 0, 0, 0, 0, 0), (35002, 99, 101, 2, 2, 35012, 35011, 450, 0, 0, 0, 0, 0, 0);
INSERT IGNORE INTO His_F1_GrandesPremios (NidGP, GranPremio, NidEstadioGS) VALUES (35001, 'GP de España', 35001), (35002, 'GP de Italia', 35002);
INSERT IGNORE INTO His_Mt_GrandesPremios (NidGP, GranPremio, NidEstadioGS) VALUES (35003, 'GP de España', 35003), (35004, 'GP de Italia', 35004);
INSERT IGNORE INTO His_F1_Circuitos (Nid_Estadio, Estadio) VALUES (35001, 'Circuit de Catalunya 035'), (35002, 'Autodromo di Monza 035');
INSERT IGNORE INTO His_Mt_Circuitos (Nid_Estadio, Estadio) VALUES (35003, 'Circuito de Jerez 035'), (35004, 'Autodromo del Mugello 035');
-- Un récord de vuelta rápida (FrmCircuitos Btn2) del piloto 35001, que FrmPilotos lista.
INSERT IGNORE INTO Noticias (idNoticia, idSeccion, idDeporte, idAccion, Prioridad, idRevision, HoraCreacion, Titulo, Subtitulo, FechaCreacion, Noticia)
  VALUES (35001, 20001, 11, 35001, 100, @t, '1', '35001', '35001', '1:18.149',
  CONCAT('"Circuito"="Circuit de Catalunya 035"##"Temporada"="', @t, '"##"Jugador"="Piloto Uno 035"##"NidJugador"="35001"##"Equipo"="Escudería Roja 035"##"NidEquipo"="35001"##"Modalidad"="Formuala 1"##"Tipo"="1"##"Tiempo"="1:18.149"'));

-- Las bases Access de los históricos que lee Mdl_Migracion por DAO (c:\Drasara\historicos\HistoricoF1.mdb y
-- HistoricoMotos.mdb abren las bases historicof1 e historicomotos): sus tablas, con las columnas que lee.
CREATE DATABASE IF NOT EXISTS historicof1;
CREATE DATABASE IF NOT EXISTS historicomotos;
CREATE TABLE IF NOT EXISTS historicof1.GrandesPremios LIKE rallalin_allsports.His_F1_GrandesPremios;
CREATE TABLE IF NOT EXISTS historicof1.Calendario LIKE rallalin_allsports.His_F1_Calendario;
CREATE TABLE IF NOT EXISTS historicof1.Resultados LIKE rallalin_allsports.His_F1_Resultados;
CREATE TABLE IF NOT EXISTS historicof1.ClasificacionJugadores LIKE rallalin_allsports.His_F1_ClasificacionJugadores;
CREATE TABLE IF NOT EXISTS historicof1.ClasificacionEquipos LIKE rallalin_allsports.His_F1_ClasificacionEquipos;
CREATE TABLE IF NOT EXISTS historicof1.VueltaRapida LIKE rallalin_allsports.His_F1_VueltaRapida;
CREATE TABLE IF NOT EXISTS historicof1.Circuitos LIKE rallalin_allsports.His_F1_Circuitos;
ALTER TABLE historicof1.Circuitos ADD COLUMN IF NOT EXISTS Curvas VARCHAR(10) NULL, ADD COLUMN IF NOT EXISTS CurvasDcha VARCHAR(10) NULL,
  ADD COLUMN IF NOT EXISTS CurvasIzda VARCHAR(10) NULL, ADD COLUMN IF NOT EXISTS Direccion VARCHAR(50) NULL,
  ADD COLUMN IF NOT EXISTS Longitud VARCHAR(20) NULL, ADD COLUMN IF NOT EXISTS PrimerGp VARCHAR(10) NULL,
  ADD COLUMN IF NOT EXISTS VelocidadMax VARCHAR(20) NULL, ADD COLUMN IF NOT EXISTS Vueltas VARCHAR(10) NULL;
CREATE TABLE IF NOT EXISTS historicof1.Equipos (NidEquipo INT NOT NULL PRIMARY KEY, Equipo VARCHAR(100) NULL, NidEquipoUnico INT NULL,
  EquipoUnico VARCHAR(100) NULL, Modalidad INT NULL, Moto VARCHAR(100) NULL, Sede VARCHAR(100) NULL, Onservaciones TEXT NULL);
CREATE TABLE IF NOT EXISTS historicof1.Jugadores (NidJugador INT NOT NULL PRIMARY KEY, Jugador VARCHAR(100) NULL, Nombre VARCHAR(100) NULL,
  Apellidos VARCHAR(100) NULL, Pais VARCHAR(10) NULL, Nacionalidad VARCHAR(50) NULL, FechaNacimiento VARCHAR(10) NULL);
CREATE TABLE IF NOT EXISTS historicomotos.GrandesPremios LIKE historicof1.GrandesPremios;
CREATE TABLE IF NOT EXISTS historicomotos.Calendario LIKE historicof1.Calendario;
CREATE TABLE IF NOT EXISTS historicomotos.Resultados LIKE historicof1.Resultados;
CREATE TABLE IF NOT EXISTS historicomotos.ClasificacionJugadores LIKE historicof1.ClasificacionJugadores;
CREATE TABLE IF NOT EXISTS historicomotos.ClasificacionEquipos LIKE historicof1.ClasificacionEquipos;
CREATE TABLE IF NOT EXISTS historicomotos.VueltaRapida LIKE historicof1.VueltaRapida;
CREATE TABLE IF NOT EXISTS historicomotos.Circuitos LIKE historicof1.Circuitos;
CREATE TABLE IF NOT EXISTS historicomotos.Equipos LIKE historicof1.Equipos;
CREATE TABLE IF NOT EXISTS historicomotos.Jugadores LIKE historicof1.Jugadores;
