-- 009_BRANERIA (Campeonatos Especiales): the columns its jobs read and write, and the rows of championship 9001.
USE rallalin_allsports;

CREATE TABLE IF NOT EXISTS Conceptos (idTipo INT NOT NULL, idConcepto INT NOT NULL, nbConcepto VARCHAR(100) NOT NULL DEFAULT '',
  abrConcepto VARCHAR(20) NOT NULL DEFAULT '', descripcion TEXT, PRIMARY KEY (idTipo, idConcepto));
ALTER TABLE Conceptos ADD COLUMN IF NOT EXISTS idConceptoElvitra INT NOT NULL DEFAULT 0;
ALTER TABLE Conceptos ADD COLUMN IF NOT EXISTS abrConceptoElvitra VARCHAR(50) NOT NULL DEFAULT '';
ALTER TABLE Conceptos ADD COLUMN IF NOT EXISTS nbConceptoGsm VARCHAR(100) NOT NULL DEFAULT '';
ALTER TABLE Conceptos ADD COLUMN IF NOT EXISTS nbConceptoING VARCHAR(200) NOT NULL DEFAULT '';
ALTER TABLE Conceptos ADD COLUMN IF NOT EXISTS nbConceptoIMG VARCHAR(200) NOT NULL DEFAULT '';
ALTER TABLE Conceptos ADD COLUMN IF NOT EXISTS HistoricoRes VARCHAR(50) NOT NULL DEFAULT '';
ALTER TABLE Conceptos ADD COLUMN IF NOT EXISTS Where_In TEXT NOT NULL DEFAULT '';
ALTER TABLE Conceptos ADD COLUMN IF NOT EXISTS idTipoParticipante INT NOT NULL DEFAULT 0;
-- An event has no abbreviation of its own: abrConcepto holds its whole name (GuardarNbPruebas, FrmDeportesPruebasStats).
ALTER TABLE Conceptos MODIFY COLUMN abrConcepto VARCHAR(100) NOT NULL DEFAULT '';

-- Noticias: headlines, results (idSeccion 5000, FechaCreacion = agenda id), records, bios, live text.
CREATE TABLE IF NOT EXISTS Noticias (idNoticia INT AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS idSeccion INT;
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS Noticia TEXT;
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS Subtitulo VARCHAR(255) NOT NULL DEFAULT '';
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS idCompe INT;
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS FechaCreacion VARCHAR(25);
-- 009 keys rows by FechaCreacion = yyyymmdd or the agenda id: a plain text column.
UPDATE Noticias SET FechaCreacion = '' WHERE FechaCreacion IS NULL;
ALTER TABLE Noticias MODIFY COLUMN FechaCreacion VARCHAR(25) NOT NULL DEFAULT '';
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS Prioridad INT;
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS idAccion INT NOT NULL DEFAULT 0;
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0;
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS idRevision INT NOT NULL DEFAULT 0;
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS FechaRevision VARCHAR(25) NOT NULL DEFAULT '';
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS usrAlta VARCHAR(150) NOT NULL DEFAULT '';
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS usrModif VARCHAR(150) NOT NULL DEFAULT '';
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS Titulo TEXT;
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS HoraCreacion VARCHAR(10) NOT NULL DEFAULT '';
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS HoraRevision VARCHAR(10) NOT NULL DEFAULT '';
-- A record (FrmRecords) keeps its mark and its place there, cut to 19 characters.
ALTER TABLE Noticias MODIFY COLUMN HoraCreacion VARCHAR(20) NOT NULL DEFAULT '', MODIFY COLUMN HoraRevision VARCHAR(20) NOT NULL DEFAULT '';
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS idIdioma INT NOT NULL DEFAULT 0;
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS TipoProtagonista INT NOT NULL DEFAULT 0;

CREATE TABLE IF NOT EXISTS CalendarioPruebas (idCompe INT NOT NULL DEFAULT 0, idCal INT NOT NULL DEFAULT 0, idPrueba INT NOT NULL DEFAULT 0,
  idPruebaUnico INT NOT NULL DEFAULT 0, nbPrueba VARCHAR(100) NOT NULL DEFAULT '', Jornada INT NOT NULL DEFAULT 0,
  Fecha VARCHAR(8) NOT NULL DEFAULT '', Hora VARCHAR(5) NOT NULL DEFAULT '', idEstado INT NOT NULL DEFAULT 0);
ALTER TABLE CalendarioPruebas MODIFY COLUMN nbPrueba TEXT NOT NULL DEFAULT '';
ALTER TABLE CalendarioPruebas ADD COLUMN IF NOT EXISTS session_id_GSM VARCHAR(50) NOT NULL DEFAULT '';
ALTER TABLE CalendarioPruebas ADD COLUMN IF NOT EXISTS Orden INT NOT NULL DEFAULT 0;
ALTER TABLE CalendarioPruebas ADD COLUMN IF NOT EXISTS FechaUTC VARCHAR(20) NOT NULL DEFAULT '';
ALTER TABLE CalendarioPruebas ADD COLUMN IF NOT EXISTS DesUTC VARCHAR(20) NOT NULL DEFAULT '';
ALTER TABLE CalendarioPruebas ADD COLUMN IF NOT EXISTS abrPrueba TEXT NOT NULL DEFAULT '';
ALTER TABLE CalendarioPruebas ADD COLUMN IF NOT EXISTS ChkPuntua INT NOT NULL DEFAULT 0;
ALTER TABLE CalendarioPruebas ADD COLUMN IF NOT EXISTS idTV INT NOT NULL DEFAULT 0;
-- No idTipoParticipante here: the agenda reads it from the event (CPR.*, CON.idTipoParticipante), a column of the same name would hide it.
ALTER TABLE CalendarioPruebas DROP COLUMN IF EXISTS idTipoParticipante;
-- The agenda id ("id"): the grid, the results and the live texts key each event by it.
ALTER TABLE CalendarioPruebas ADD COLUMN IF NOT EXISTS id INT NOT NULL AUTO_INCREMENT UNIQUE KEY;

-- The medal totals (idClf 10001) are inserted without Jornada and Puesto.
CREATE TABLE IF NOT EXISTS ClasificacionPruebas (idCompe INT NOT NULL DEFAULT 0, KEY (idCompe));
ALTER TABLE ClasificacionPruebas ADD COLUMN IF NOT EXISTS Jornada INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Puesto INT NOT NULL DEFAULT 0;
ALTER TABLE ClasificacionPruebas ALTER COLUMN Jornada SET DEFAULT 0, ALTER COLUMN Puesto SET DEFAULT 0;
ALTER TABLE ClasificacionPruebas ADD COLUMN IF NOT EXISTS Difer_hor INT NOT NULL DEFAULT 0;
ALTER TABLE ClasificacionPruebas ADD COLUMN IF NOT EXISTS Difer_min INT NOT NULL DEFAULT 0;
ALTER TABLE ClasificacionPruebas ADD COLUMN IF NOT EXISTS Difer_seg INT NOT NULL DEFAULT 0;

-- Made here too (as 011 and others do), so that its columns and the rows below are laid before 023 seeds JPN/USA.
CREATE TABLE IF NOT EXISTS Paises (Pais VARCHAR(10) NOT NULL PRIMARY KEY);
ALTER TABLE Paises ADD COLUMN IF NOT EXISTS nbPais VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS PaisINT VARCHAR(10) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS nbPaisINT VARCHAR(100) NOT NULL DEFAULT '';
ALTER TABLE Paises ADD COLUMN IF NOT EXISTS idPaisISO INT NOT NULL DEFAULT 0;
ALTER TABLE Paises ADD COLUMN IF NOT EXISTS AlfaISO3 VARCHAR(3) NOT NULL DEFAULT '';
ALTER TABLE Paises ADD COLUMN IF NOT EXISTS PaisElvitra VARCHAR(50) NOT NULL DEFAULT '';
ALTER TABLE Paises ADD COLUMN IF NOT EXISTS nbPaisING VARCHAR(100) NOT NULL DEFAULT '';
ALTER TABLE Paises ADD COLUMN IF NOT EXISTS nbPaisPOR VARCHAR(100) NOT NULL DEFAULT '';
ALTER TABLE Paises ADD COLUMN IF NOT EXISTS nbPaisITA VARCHAR(100) NOT NULL DEFAULT '';
ALTER TABLE Paises ADD COLUMN IF NOT EXISTS nbPaisALM VARCHAR(100) NOT NULL DEFAULT '';
ALTER TABLE Paises ADD COLUMN IF NOT EXISTS nbPaisFRA VARCHAR(100) NOT NULL DEFAULT '';

ALTER TABLE Jugadores ADD COLUMN IF NOT EXISTS FechaNac VARCHAR(10) NOT NULL DEFAULT '';
ALTER TABLE Jugadores ADD COLUMN IF NOT EXISTS Altura VARCHAR(10) NOT NULL DEFAULT '';
ALTER TABLE Jugadores ADD COLUMN IF NOT EXISTS Peso VARCHAR(10) NOT NULL DEFAULT '';
ALTER TABLE Jugadores ADD COLUMN IF NOT EXISTS Comunitario INT NOT NULL DEFAULT 0;
ALTER TABLE Jugadores ADD COLUMN IF NOT EXISTS PaisNac VARCHAR(10) NOT NULL DEFAULT '';
ALTER TABLE Jugadores ADD COLUMN IF NOT EXISTS usrAlta VARCHAR(150) NOT NULL DEFAULT '';
ALTER TABLE Jugadores ADD COLUMN IF NOT EXISTS usrModif VARCHAR(150) NOT NULL DEFAULT '';
ALTER TABLE Jugadores ADD COLUMN IF NOT EXISTS usrBaja VARCHAR(150) NOT NULL DEFAULT '';

ALTER TABLE Equipos ADD COLUMN IF NOT EXISTS idTipoEquipo INT NOT NULL DEFAULT 0;
ALTER TABLE Equipos ADD COLUMN IF NOT EXISTS usrAlta VARCHAR(150) NOT NULL DEFAULT '';

ALTER TABLE Estadios ADD COLUMN IF NOT EXISTS idEstadioElvitra VARCHAR(50) NOT NULL DEFAULT '';
ALTER TABLE Estadios ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0;
ALTER TABLE Estadios ADD COLUMN IF NOT EXISTS Pais VARCHAR(10) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS EstadiosTemporadas (idDeporte INT NOT NULL DEFAULT 0, idCompe INT NOT NULL DEFAULT 0,
  Temporada INT NOT NULL DEFAULT 0, idEstadio INT NOT NULL DEFAULT 0);

-- Rows: the user of FrmAcceso, the languages to generate (Castellano = 0), championship 9001 (Tokio 2020).
INSERT IGNORE INTO Usuarios (idUsuario, nbUsuario, Password, Nivel) VALUES (9001, 'braneria', 'braneria', 99);
INSERT IGNORE INTO Conceptos (idTipo, idConcepto, nbConcepto, idTipoParticipante) VALUES (46, 0, 'Castellano', 1);
REPLACE INTO Competiciones (idCompe, nbCompe, nbCompeOficial, idDeporte, Temporada, Division, idCompeUnico, idEstado,
  FechaInicio, FechaFin, idCategoria, Pais, InfoAdicional)
  VALUES (9001, 'JUEGOS OLIMPICOS TOKIO', 'TOKIO 2020', 999, 2020, 1, 9001, 0, '20200724', '20200808', 1, 'JPN', '9001#7#1');
INSERT IGNORE INTO Maquinas (nbMaquina, DiscoDat, Servidor, Transmisor) VALUES ('TRANSMISOR 9001', 'REMOTO', 0, 1);
-- Countries of the championship (idPaisISO in 9001-9003).
INSERT IGNORE INTO Paises (Pais, nbPais, nbPaisINT, PaisINT, idPaisISO, AlfaISO3, PaisElvitra, nbPaisING) VALUES
  ('JPN', 'Japón', 'Japan', 'JPN', 9001, 'JPN', 'JPN', 'Japan'),
  ('USA', 'Estados Unidos', 'United States', 'USA', 9002, 'USA', 'USA', 'United States'),
  ('CHN', 'China', 'China', 'CHN', 9003, 'CHN', 'CHN', 'China');
-- Modalities (39: 1 men, 2 women, 3 mixed) and medals (52: 1 gold, 2 silver, 3 bronze) are codes the code compares with.
INSERT IGNORE INTO Conceptos (idTipo, idConcepto, nbConcepto, abrConcepto, nbConceptoING) VALUES
  (39, 1, 'Masculino', 'M', 'Men'), (39, 2, 'Femenino', 'F', 'Women'), (39, 3, 'Mixto', 'X', 'Mixed'),
  (52, 0, 'Ninguna', '', 'None'), (52, 1, 'ORO', 'O', 'GOLD'), (52, 2, 'PLATA', 'P', 'SILVER'), (52, 3, 'BRONCE', 'B', 'BRONZE');
-- Sport 9001 (swimming, Stats discipline 9001 "SWM", individual events, modalities 99 = men and women) of championship 9001.
REPLACE INTO Conceptos (idTipo, idConcepto, nbConcepto, abrConcepto, nbConceptoING, idConceptoElvitra, abrConceptoElvitra,
  HistoricoRes, idTipoParticipante, Where_In) VALUES
  (36, 9001, 'Natación', 'NAT', 'Swimming', 9001, 'SWM', '99', 1, '"idTipo"="1"##"idModalidades"="99"##"Deporte"="9001"##"Competicion"="9001"');
-- Its modalities (Conceptos 44 list 99, which FrmDeportes names in "idModalidades" as in HistoricoRes): men 1, women 2.
INSERT IGNORE INTO Conceptos (idTipo, idConcepto, nbConcepto, Where_In) VALUES (44, 99, 'Masculino y femenino', '"Masculino"=1##"Femenino"=2');
-- Event 9001 (100 m libre, men), its final phase 9001 and heat 9001 (a heat's HistoricoRes is its phase).
REPLACE INTO Conceptos (idTipo, idConcepto, nbConcepto, abrConcepto, nbConceptoING, idConceptoElvitra, nbConceptoGsm,
  HistoricoRes, idTipoParticipante, Where_In) VALUES
  (53, 9001, '100 m libre', '100L', '100m Freestyle', 9001, '9001', '1', 1, ''),
  (56, 9001, 'Final', 'F', 'Final', 9001, '9001', '3', 1, ''),
  (57, 9001, 'Serie 1', 'S1', 'Heat 1', 9001, '9001', '9001', 0, '');
-- This machine as a local transmitter (DiscoDat c:): its XML files are copied to c:\Drasara\OnLine.
INSERT IGNORE INTO Maquinas (nbMaquina, DiscoDat, Servidor, Transmisor) SELECT UPPER(@@hostname), 'c:', 0, 1;
-- The agenda's combos: a pool for sport 9001, a TV channel and an event type (Conceptos 61).
INSERT IGNORE INTO Estadios (idEstadio, nbEstadio, idDeporte, Pais) VALUES (9001, 'Centro Acuático de Tokio', 9001, 'JPN');
INSERT IGNORE INTO Televisiones (idTV, nbTV, idTipo, idClase) VALUES (9001, 'Canal Olímpico 9001', 1, 1);
INSERT IGNORE INTO Conceptos (idTipo, idConcepto, nbConcepto) VALUES (61, 9001, 'Final directa');
-- Event 9001's heat 9001 in the agenda (id 9001): 25 July 10:30, finished, live (dto), gold at stake, pool 9001, TV 9001.
INSERT IGNORE INTO CalendarioPruebas (id, idCompe, idCal, idPrueba, session_id_GSM, Jornada, Orden, Fecha, Hora, FechaUTC, DesUTC,
  idEstado, abrPrueba, nbPrueba) VALUES (9001, 9001, 9001, 9001, '1', 9001, 9001, '20200725', '1030', '2020-07-25T01:30:00', '9001', 7, '9001',
  '"dto"="1"##"Ñ"="0"##"idTv"="9001"##"bClfG"="False"##"M"="1"##"nbPrb"="100 m libre"');
-- A headline category (Conceptos 41) for the top highlights (Where_In 1).
INSERT IGNORE INTO Conceptos (idTipo, idConcepto, nbConcepto, Where_In) VALUES (41, 9001, 'Destacados 9001', '1');

-- Jobs 7, 15 and 17 (imported competitions, athlete list from the clipboard, import from Stats): ids 9600-9699 / 96000-96999.
-- frmExcel looks countries up by nbPaisHOL too; new athletes are written with IdConcepto5/6.
ALTER TABLE Paises ADD COLUMN IF NOT EXISTS nbPaisHOL VARCHAR(100) NOT NULL DEFAULT '';
ALTER TABLE Jugadores ADD COLUMN IF NOT EXISTS IdConcepto5 INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS IdConcepto6 INT NOT NULL DEFAULT 0;
-- Job 7: football 9602 (a team sport, idTipo 4, men only; no Stats discipline) and its tournament 9602.
REPLACE INTO Conceptos (idTipo, idConcepto, nbConcepto, idConceptoElvitra, Where_In) VALUES
  (36, 9602, 'Fútbol 9602', -1, '"idTipo"="4"##"idModalidades"="9602"'), (44, 9602, 'Masculino', 0, '"Masculino"=1');
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, nbCompeOficial, idDeporte, Temporada, idEstado, InfoAdicional)
  VALUES (9602, 'TORNEO OLIMPICO FUTBOL 9602', 'FUTBOL 9602', 9602, 2020, 0, '');
-- Athletes get MAX(idJugador) + 1 of their sport (sport * 1000000 overflows when it has none): one athlete each of
-- sports 9001 (job 15) and 9601 (job 17).
INSERT IGNORE INTO Jugadores (idJugador, idDeporte, nbJugador, ncJugador, Pais) VALUES
  (96500, 9001, 'TARO YAMADA', 'TARO YAMADA', 'JPN'), (96000, 9601, 'JOSEPH KIPRONO', 'JOSEPH KIPRONO', 'KEN');
-- Job 17: athletics 9601 (Stats discipline 9601 "ATH", not in championship 9001's sports) with its event 9601
-- (10000 m, men), and the countries of its results (Stats abbreviations KEN, ETH).
REPLACE INTO Conceptos (idTipo, idConcepto, nbConcepto, nbConceptoING, idConceptoElvitra, abrConceptoElvitra, nbConceptoGsm,
  HistoricoRes, idTipoParticipante, Where_In) VALUES
  (36, 9601, 'Atletismo 9601', 'Athletics', 9601, 'ATH', '', '', 1, '"idTipo"="1"##"idModalidades"="99"'),
  (53, 9601, '10000 m', '10000m', 9601, '', '9601', '1', 1, '');
INSERT IGNORE INTO Paises (Pais, nbPais, nbPaisINT, PaisINT, idPaisISO, AlfaISO3, nbPaisING) VALUES
  ('KEN', 'Kenia', 'Kenya', 'KEN', 9601, 'KEN', 'Kenya'), ('ETH', 'Etiopía', 'Ethiopia', 'ETH', 9602, 'ETH', 'Ethiopia');

-- Jobs 6 and 13 (results entry from the agenda; badminton live): event type 1 (one competitor a row: a code the
-- code compares with), swimmer 9501 of USA, and agenda row 9501: event 9001's heat on 26 July, live, not played, type 1.
INSERT IGNORE INTO Conceptos (idTipo, idConcepto, nbConcepto) VALUES (61, 1, 'Por puestos');
INSERT IGNORE INTO Jugadores (idJugador, Pais, nbJugador, idDeporte) VALUES (9501, 'USA', 'Nadador 9501', 9001);
INSERT IGNORE INTO CalendarioPruebas (id, idCompe, idCal, idPrueba, session_id_GSM, Jornada, Orden, Fecha, Hora, FechaUTC, DesUTC,
  idEstado, abrPrueba, nbPrueba) VALUES (9501, 9001, 9001, 9001, '1', 9001, 9001, '20200726', '1030', '2020-07-26T01:30:00', '1', 0, '9001',
  '"dto"="1"##"Ñ"="0"##"idTv"="9001"##"bClfG"="False"##"M"="1"##"nbPrb"="100 m libre"');

-- Job 3's Button2 copies championship 11027 onto 11021 (its fixed ids; kept off the menu, idEstado 1): of 11027, its
-- agenda row 9701 (event 9001's heat) with its result (5000) and live note (7000) kept under the row's id, a calendar
-- note (3000), a headline (7001) and a latest-news note (7002).
REPLACE INTO Competiciones (idCompe, nbCompe, nbCompeOficial, idDeporte, Temporada, Division, idEstado, InfoAdicional) VALUES
  (11027, 'JUEGOS OLIMPICOS 11027', '11027', 999, 2024, 1, 1, '11027#7#1'), (11021, 'JUEGOS OLIMPICOS 11021', '11021', 999, 2024, 1, 1, '');
INSERT IGNORE INTO CalendarioPruebas (id, idCompe, idCal, idPrueba, Jornada, Orden, Fecha, Hora, idEstado, abrPrueba, nbPrueba)
  VALUES (9701, 11027, 9001, 9001, 9001, 9001, '20240727', '1030', 7, '9001', '"nbPrb"="100 m libre"');
DELETE FROM Noticias WHERE idCompe = 11027;
INSERT INTO Noticias (idSeccion, Noticia, idCompe, Prioridad, Titulo, FechaCreacion, FechaRevision, HoraRevision) VALUES
  (3000, 'Calendario 11027', 11027, 0, 'Natación', '20240727', '', ''), (5000, 'Resultado 11027', 11027, 0, '9001', '9701', '9001', '9001'),
  (7000, 'Directo 11027', 11027, 0, '9001', '9701', '9001', '9001'), (7001, 'Titular 11027', 11027, 0, 'Titular', '', '', ''),
  (7002, 'La última hora 11027', 11027, 0, 'La última hora', '', '', '');

-- Job 12 (biographies XML, FT2_): the birthplace the query reads (LocalidadNac and ProvinciaNac as 038 adds them: the
-- athlete list and the Stats import set neither) and a biography of athlete 96500 for the Games of 2020 (Noticias 7003:
-- SubTitulo the athlete, idAccion the year).
ALTER TABLE Jugadores ADD COLUMN IF NOT EXISTS LocalidadNac VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS ProvinciaNac VARCHAR(100) NOT NULL DEFAULT '';
UPDATE Jugadores SET LocalidadNac = '' WHERE LocalidadNac IS NULL;
ALTER TABLE Jugadores MODIFY COLUMN LocalidadNac VARCHAR(100) NOT NULL DEFAULT '';
UPDATE Jugadores SET FechaNac = '12-03-1998', LocalidadNac = 'Setagaya', ProvinciaNac = 'Tokio', Altura = '178', Peso = '72' WHERE idJugador = 96500;
DELETE FROM Noticias WHERE idSeccion = 7003 AND SubTitulo = '96500';
INSERT INTO Noticias (idSeccion, idCompe, idDeporte, TipoProtagonista, idIdioma, SubTitulo, idAccion, Prioridad, Titulo, Noticia)
  VALUES (7003, 0, 9001, 1, 0, '96500', 2020, 0, 'Taro Yamada', 'Nadador japonés de 100 m libre.');
-- Maintenance › records (FrmRecords): the record types (Conceptos 45).
INSERT IGNORE INTO Conceptos (idTipo, idConcepto, nbConcepto, abrConcepto) VALUES (45, 9001, 'Récord olímpico', 'RO'),
  (45, 9002, 'Récord mundial', 'RM');
