-- 023_CalleDex (CalleDex.exe): narración en directo de motor y ciclismo.
-- Columnas que leen y escriben sus trabajos y filas (ids 23001-23999) para cada uno.
USE rallalin_allsports;

CREATE TABLE IF NOT EXISTS Competiciones (idCompe INT NOT NULL PRIMARY KEY);
ALTER TABLE Competiciones ADD COLUMN IF NOT EXISTS nbCompe VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idTipoCompe INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Division INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idEstado INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS CompeticionesUID_Detalle (idCompe INT NOT NULL);
ALTER TABLE CompeticionesUID_Detalle ADD COLUMN IF NOT EXISTS idCompeUnico INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Temporada INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Estadios (idEstadio INT NOT NULL PRIMARY KEY);
ALTER TABLE Estadios ADD COLUMN IF NOT EXISTS nbEstadio VARCHAR(100) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Calendario (idCompe INT NOT NULL, idCal INT NOT NULL, PRIMARY KEY (idCompe, idCal));
ALTER TABLE Calendario ADD COLUMN IF NOT EXISTS Jornada INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Fecha VARCHAR(8) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Hora VARCHAR(4) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idLoc INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS nbLoc VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS PaisLoc VARCHAR(10) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idEstadio INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idTV INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS CalendarioPruebas (idCompe INT NOT NULL, idCal INT NOT NULL, idPrueba INT NOT NULL);
ALTER TABLE CalendarioPruebas ADD COLUMN IF NOT EXISTS idPruebaUnico INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS nbPrueba TEXT,
  ADD COLUMN IF NOT EXISTS Fecha VARCHAR(8) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Hora VARCHAR(5) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idEstado INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Orden INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Televisiones (idTV INT NOT NULL PRIMARY KEY);
ALTER TABLE Televisiones ADD COLUMN IF NOT EXISTS idClase INT, ADD COLUMN IF NOT EXISTS idCategoria INT,
  ADD COLUMN IF NOT EXISTS idsTelevisiones VARCHAR(200);
CREATE TABLE IF NOT EXISTS Paises (Pais VARCHAR(10) NOT NULL PRIMARY KEY);
ALTER TABLE Paises ADD COLUMN IF NOT EXISTS PaisINT VARCHAR(10) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Equipos (idEquipo INT NOT NULL PRIMARY KEY);
ALTER TABLE Equipos ADD COLUMN IF NOT EXISTS nbEquipo VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS abrEquipo VARCHAR(20) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Pais VARCHAR(10) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS EquiposTemporadas (idCompe INT NOT NULL, idEquipo INT NOT NULL, PRIMARY KEY (idCompe, idEquipo));
ALTER TABLE EquiposTemporadas ADD COLUMN IF NOT EXISTS nbEquipoTem VARCHAR(100) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Jugadores (idJugador INT NOT NULL PRIMARY KEY);
ALTER TABLE Jugadores ADD COLUMN IF NOT EXISTS nbJugador VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS abrJugador VARCHAR(20) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Pais VARCHAR(10) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS JugadoresTemporadas (idCompe INT NOT NULL, idJugador INT NOT NULL, PRIMARY KEY (idCompe, idJugador));
ALTER TABLE JugadoresTemporadas ADD COLUMN IF NOT EXISTS idEquipo INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Dorsal VARCHAR(10) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idPuesto INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS ClasificacionPruebas (idCompe INT NOT NULL, idClf INT NOT NULL DEFAULT 0, Jornada INT NOT NULL DEFAULT 0,
  idPrueba INT NOT NULL DEFAULT 0, idJugador INT NOT NULL DEFAULT 0);
ALTER TABLE ClasificacionPruebas ADD COLUMN IF NOT EXISTS Puesto INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idEquipo INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Puntos INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idPruebaUnico INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Comentarios (idCom INT NOT NULL AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE Comentarios ADD COLUMN IF NOT EXISTS idCompe INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idPruebaUnico INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idEstado INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idIdioma VARCHAR(10) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS nbCom TEXT, ADD COLUMN IF NOT EXISTS Jornada INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Vuelta INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS usrAlta VARCHAR(150) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS usrModif VARCHAR(150) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Noticias (idNoticia INT AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS idSeccion INT, ADD COLUMN IF NOT EXISTS Noticia LONGTEXT, ADD COLUMN IF NOT EXISTS idCompe INT,
  ADD COLUMN IF NOT EXISTS FechaCreacion VARCHAR(25), ADD COLUMN IF NOT EXISTS idAccion INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idRevision INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS FechaRevision VARCHAR(25) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS usrAlta VARCHAR(150) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS usrModif VARCHAR(150) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Maquinas (nbMaquina VARCHAR(50) NOT NULL PRIMARY KEY);
ALTER TABLE Maquinas ADD COLUMN IF NOT EXISTS DiscoDat VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Transmisor INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idMaquina INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Directorios (nbDirectorio VARCHAR(50) NOT NULL PRIMARY KEY, pathDirectorio VARCHAR(200) NOT NULL DEFAULT '');
CREATE TABLE IF NOT EXISTS Envios_Ficheros (idFicheroEnviado VARCHAR(30) NOT NULL PRIMARY KEY, FicheroEnviado LONGTEXT);
CREATE TABLE IF NOT EXISTS Envios_Resultados (idEnvio INT NOT NULL AUTO_INCREMENT PRIMARY KEY);

-- Una temporada de F1 (deporte 11, Division = Categoria 1), una de ciclismo (9) y una de Indycar (11, categoría 15).
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idDeporte, idTipoCompe, Division, idEstado) VALUES
  (23001, 'Formula 1 023', 11, 1, 1, 0), (23002, 'Vuelta 023', 9, 1, 0, 0), (23003, 'Indycar 023', 11, 1, 15, 0);
INSERT IGNORE INTO CompeticionesUID_Detalle (idCompe, idCompeUnico, Temporada) VALUES (23001, 23001, 2024), (23002, 23002, 2024), (23003, 23003, 2024);
INSERT IGNORE INTO Estadios (idEstadio, nbEstadio) VALUES (23001, 'Circuito 023'), (23002, 'Meta 023');
INSERT IGNORE INTO Calendario (idCompe, idCal, Jornada, Fecha, Hora, idLoc, nbLoc, PaisLoc, idEstadio, idTV) VALUES
  (23001, 23001, 3, '20240310', '1600', 23001, 'GP 023', 'ESP', 23001, 0),
  (23002, 23002, 5, '20240310', '1200', 23002, 'Etapa 023', 'ESP', 23002, 0),
  (23003, 23003, 2, '20240310', '1800', 23003, 'Indy 023', 'USA', 23001, 0),
  (23002, 23004, 6, '20240311', '1200', 23002, 'Etapa 023 sin comentarios', 'ESP', 23002, 0),
  (23001, 23005, 4, '20240317', '1600', 23001, 'GP 023 B', 'ESP', 23001, 0);
INSERT IGNORE INTO CalendarioPruebas (idCompe, idCal, idPrueba, idPruebaUnico, nbPrueba, Fecha, Hora, idEstado, Orden) VALUES
  (23001, 23001, 23001, -12, 'Clasificacion', '20240309', '1500', 0, 1),
  (23001, 23001, 23002, -1, 'Carrera', '20240310', '1600', 0, 2),
  (23003, 23003, 23003, -1, 'Carrera', '20240310', '1800', 0, 1);
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, abrEquipo, Pais) VALUES (23001, 'Escuderia 023 A', 'E23A', 'ESP'), (23002, 'Escuderia 023 B', 'E23B', 'FRA');
INSERT INTO EquiposTemporadas (idCompe, idEquipo, nbEquipoTem) VALUES (23001, 23001, 'Escuderia 023 A'), (23001, 23002, 'Escuderia 023 B'),
  (23002, 23001, 'Equipo ciclista 023 A'), (23002, 23002, 'Equipo ciclista 023 B'), (23003, 23001, 'Escuderia 023 A'), (23003, 23002, 'Escuderia 023 B')
  ON DUPLICATE KEY UPDATE nbEquipoTem = VALUES(nbEquipoTem);
INSERT IGNORE INTO Jugadores (idJugador, nbJugador, abrJugador, Pais) VALUES
  (23001, 'Piloto Uno', 'UNO', 'ESP'), (23002, 'Piloto Dos', 'DOS', 'FRA'), (23003, 'Piloto Tres', 'TRE', 'JPN'), (23004, 'Piloto Cuatro', 'CUA', 'USA');
INSERT IGNORE INTO JugadoresTemporadas (idCompe, idJugador, idEquipo, Dorsal, idPuesto) VALUES
  (23001, 23001, 23001, '1', 1), (23001, 23002, 23001, '2', 1), (23001, 23003, 23002, '3', 1), (23001, 23004, 23002, '4', 1),
  (23002, 23001, 23001, '1', 0), (23002, 23002, 23001, '2', 0), (23002, 23003, 23002, '3', 0), (23002, 23004, 23002, '4', 0),
  (23003, 23001, 23001, '1', 15), (23003, 23002, 23001, '2', 15), (23003, 23003, 23002, '3', 15), (23003, 23004, 23002, '4', 15);
INSERT IGNORE INTO Paises (Pais, PaisINT) VALUES ('ESP', 'ESP'), ('FRA', 'FRA'), ('JPN', 'JPN'), ('USA', 'USA');
-- Transmisores: uno copia a c:\drasara\online (Directorios 'Transmision'), el otro deja el envío en la cola (REMOTO).
INSERT IGNORE INTO Maquinas (nbMaquina, DiscoDat, Transmisor, idMaquina) VALUES ('TRANSMISOR23', 'c:', 1, 23001), ('REMOTO23', 'REMOTO', 1, 23002);
INSERT IGNORE INTO Directorios (nbDirectorio, pathDirectorio) VALUES ('Transmision', 'drasara\\online');
-- Un comentario de la redacción ya en la base (los bajados por HTTP se añaden con usrModif = su id).
INSERT INTO Comentarios (idCompe, idPruebaUnico, idEstado, idIdioma, nbCom, Jornada, Vuelta, usrAlta)
  SELECT 23001, 1, 0, '0', 'Comentario de la redaccion 023', 3, 5, 'redaccion' FROM DUAL
  WHERE NOT EXISTS (SELECT 1 FROM Comentarios WHERE idCompe = 23001 AND usrAlta = 'redaccion');
-- Dos carreras ya narradas y salvadas en la base (las copias que "Generar todos los XML" rehace): las de F1 023 (jornadas
-- 3 y 4), como las deja el programa al abrirlas.
INSERT INTO Noticias (idSeccion, idCompe, idAccion, idRevision, idDeporte, FechaCreacion, Noticia)
  SELECT 10000, 23001, 23001, 2, 11, '2024-03-10T16:00:00', CONCAT('<NewDataSet>',
    '<DatosGenerales><IdDeporte>11</IdDeporte><TipoCompeticion>0</TipoCompeticion><CodCompeticion>23001</CodCompeticion><Competicion>23001</Competicion><Nombre>c:\\drasara\\Partidos\\23001\\Xml_23001_00_03_23001.Xml</Nombre><Descripcion>Formula 1 023</Descripcion><NombreCarrera>GP 023</NombreCarrera><CodCarrera>0</CodCarrera><Jornada>3</Jornada><CodEstadio>23001</CodEstadio><Estadio>Circuito 023</Estadio><PorcentajeOcupacion>0</PorcentajeOcupacion><NumeroEspectadores>0</NumeroEspectadores><Capacidad>0</Capacidad><NIDDocumentador1>0</NIDDocumentador1><Fecha>10-03-2024</Fecha><FechaDocumentacion>2024/03/10</FechaDocumentacion><VersionPrograma>GsMotor-Versión 4.2.4: 2023-08-02</VersionPrograma><TAtmos>0</TAtmos><Temperatura>0</Temperatura><TipoPartido>0</TipoPartido><UltimaJugada>0</UltimaJugada><Hora>1600</Hora><NVueltas>50</NVueltas><VActual>0</VActual><CodEstCircuito>0</CodEstCircuito><CodigoIdioma>0</CodigoIdioma><HRI /><FinR>1</FinR><INC>0</INC><idUnico>23001</idUnico><Temporada>2024</Temporada><CTVS>0</CTVS><bPruebas>0</bPruebas><FechaHoraUltimaActualizacion>20240310160000</FechaHoraUltimaActualizacion><idGranPremio>23001</idGranPremio><IDPAR>23001</IDPAR></DatosGenerales>',
    '<Pruebas><IdPrb>12</IdPrb><Orden>1</Orden><Prueba>Clasificacion</Prueba><Estado>0</Estado><Fecha>20240309</Fecha><Hora>1500</Hora><PrbIdClf>12</PrbIdClf><HRI1 /><HF1 /><HRI2 /><HF2 /><HRI3 /><HF3 /><VueltaActual>0</VueltaActual><VueltasTotales>0</VueltasTotales></Pruebas>',
    '<Pruebas><IdPrb>1</IdPrb><Orden>2</Orden><Prueba>Carrera</Prueba><Estado>0</Estado><Fecha>20240310</Fecha><Hora>1600</Hora><PrbIdClf>1</PrbIdClf><HRI1 /><HF1 /><HRI2 /><HF2 /><HRI3 /><HF3 /><VueltaActual>0</VueltaActual><VueltasTotales>50</VueltasTotales></Pruebas>',
    '</NewDataSet>') FROM DUAL
  WHERE NOT EXISTS (SELECT 1 FROM Noticias WHERE idSeccion = 10000 AND idCompe = 23001 AND idAccion = 23001);
INSERT INTO Noticias (idSeccion, idCompe, idAccion, idRevision, idDeporte, FechaCreacion, Noticia)
  SELECT 10000, 23001, 23005, 2, 11, '2024-03-17T16:00:00', CONCAT('<NewDataSet>',
    '<DatosGenerales><IdDeporte>11</IdDeporte><TipoCompeticion>0</TipoCompeticion><CodCompeticion>23001</CodCompeticion><Competicion>23001</Competicion><Nombre>c:\\drasara\\Partidos\\23001\\Xml_23001_00_04_23005.Xml</Nombre><Descripcion>Formula 1 023</Descripcion><NombreCarrera>GP 023 B</NombreCarrera><CodCarrera>0</CodCarrera><Jornada>4</Jornada><CodEstadio>23001</CodEstadio><Estadio>Circuito 023</Estadio><PorcentajeOcupacion>0</PorcentajeOcupacion><NumeroEspectadores>0</NumeroEspectadores><Capacidad>0</Capacidad><NIDDocumentador1>0</NIDDocumentador1><Fecha>17-03-2024</Fecha><FechaDocumentacion>2024/03/17</FechaDocumentacion><VersionPrograma>GsMotor-Versión 4.2.4: 2023-08-02</VersionPrograma><TAtmos>0</TAtmos><Temperatura>0</Temperatura><TipoPartido>0</TipoPartido><UltimaJugada>0</UltimaJugada><Hora>1600</Hora><NVueltas>50</NVueltas><VActual>0</VActual><CodEstCircuito>0</CodEstCircuito><CodigoIdioma>0</CodigoIdioma><HRI /><FinR>1</FinR><INC>0</INC><idUnico>23005</idUnico><Temporada>2024</Temporada><CTVS>0</CTVS><bPruebas>0</bPruebas><FechaHoraUltimaActualizacion>20240317160000</FechaHoraUltimaActualizacion><idGranPremio>23005</idGranPremio><IDPAR>23005</IDPAR></DatosGenerales>',
    '<Pruebas><IdPrb>1</IdPrb><Orden>1</Orden><Prueba>Carrera</Prueba><Estado>0</Estado><Fecha>20240317</Fecha><Hora>1600</Hora><PrbIdClf>1</PrbIdClf><HRI1 /><HF1 /><HRI2 /><HF2 /><HRI3 /><HF3 /><VueltaActual>0</VueltaActual><VueltasTotales>50</VueltasTotales></Pruebas>',
    '</NewDataSet>') FROM DUAL
  WHERE NOT EXISTS (SELECT 1 FROM Noticias WHERE idSeccion = 10000 AND idCompe = 23001 AND idAccion = 23005);
