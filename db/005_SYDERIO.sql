-- 005_SYDERIO (news and match reports): tables and columns its jobs read and write, and rows that let them run.
USE rallalin_allsports;

-- News, sections, protagonists, news clients
CREATE TABLE IF NOT EXISTS Noticias (idNoticia INT AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS idSeccion INT, ADD COLUMN IF NOT EXISTS Noticia TEXT,
  ADD COLUMN IF NOT EXISTS idAccion INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idRevision INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Titulo TEXT, ADD COLUMN IF NOT EXISTS SubTitulo VARCHAR(255) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Prioridad INT, ADD COLUMN IF NOT EXISTS FechaCreacion VARCHAR(25),
  ADD COLUMN IF NOT EXISTS HoraCreacion VARCHAR(10) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS FechaRevision VARCHAR(25) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS HoraRevision VARCHAR(10) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idCompe INT, ADD COLUMN IF NOT EXISTS TipoProtagonista INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS usrAlta VARCHAR(150) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS usrModif VARCHAR(150) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS usrBaja VARCHAR(150) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idIdioma INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Noticias_Secciones (idSeccion INT NOT NULL PRIMARY KEY, nbSeccion VARCHAR(100) NOT NULL DEFAULT '');
CREATE TABLE IF NOT EXISTS Noticias_TipoProtagonistas (idTipoProtagonista INT NOT NULL, idSeccion INT NOT NULL,
  nbTipoProtagonista VARCHAR(100) NOT NULL DEFAULT '', idTipoSport INT NOT NULL DEFAULT 3, PRIMARY KEY (idTipoProtagonista, idSeccion));
CREATE TABLE IF NOT EXISTS Noticias_Sports (idSport INT NOT NULL, idSeccion INT NOT NULL, nbSport VARCHAR(100) NOT NULL DEFAULT '',
  Sport VARCHAR(100) NOT NULL DEFAULT '', PRIMARY KEY (idSport, idSeccion));
CREATE TABLE IF NOT EXISTS Noticias_Protagonistas (idNoticia INT NOT NULL, idCal INT NOT NULL DEFAULT 0, idProtagonista INT NOT NULL,
  nbProtagonista VARCHAR(200) NOT NULL DEFAULT '', PRIMARY KEY (idNoticia, idCal, idProtagonista));
CREATE TABLE IF NOT EXISTS Noticias_Clientes (idClienteMaster INT NOT NULL PRIMARY KEY, nbClienteMaster VARCHAR(100) NOT NULL DEFAULT '',
  idServicios INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS Noticias_ClientesNoticias (idNoticia INT NOT NULL, idClienteMaster INT NOT NULL, PRIMARY KEY (idNoticia, idClienteMaster));
CREATE TABLE IF NOT EXISTS Onmobile_Mensajes (idMensaje INT AUTO_INCREMENT PRIMARY KEY, comment VARCHAR(500) NOT NULL DEFAULT '',
  game_id INT NOT NULL DEFAULT 0, hora_envio VARCHAR(25) NOT NULL DEFAULT '', home_team_short VARCHAR(50) NOT NULL DEFAULT '',
  enviado INT NOT NULL DEFAULT 0);

INSERT IGNORE INTO Noticias_Secciones (idSeccion, nbSeccion) VALUES (1, 'Deportes'), (2, 'Diversion'), (3, 'Apuestas');
INSERT IGNORE INTO Noticias_TipoProtagonistas (idTipoProtagonista, idSeccion, nbTipoProtagonista, idTipoSport) VALUES
  (1, 1, 'Competicion', 3), (2, 1, 'Partido', 3), (3, 1, 'Equipos', 3), (4, 1, 'Jugador', 3), (99, 2, 'Otros', 3);
INSERT IGNORE INTO Noticias_Sports (idSport, idSeccion, nbSport, Sport) VALUES (5001, 2, 'Cine 005', 'Cine 005');
-- The sport's id stays under 1000: the programs index their sports arrays (Array_Deportes(999)) by it.
INSERT IGNORE INTO Conceptos (idTipo, idConcepto, nbConcepto) VALUES (9, 5001, 'Español'), (9, 5002, 'Inglés'), (4, 905, 'Deporte 005');
INSERT IGNORE INTO Competiciones (idCompe, idDeporte, idEstado, nbCompe) VALUES (5001, 905, 0, 'Liga 005');
INSERT IGNORE INTO ClientesMaster (idClienteMaster, nbClienteMaster) VALUES (5001, 'Cliente NOT 005'), (5002, 'Cliente NOD 005'), (5003, 'Cliente nuevo 005');
INSERT IGNORE INTO Noticias_Clientes (idClienteMaster, nbClienteMaster, idServicios) VALUES (5001, 'Cliente NOT 005', 1), (5002, 'Cliente NOD 005', 2);
INSERT IGNORE INTO Clientes (idCliente, nbCliente, idTipoEnvio, idClienteMaster) VALUES (5001, 'URL ftp 005', 1, 5001), (5002, 'URL ftp NOD 005', 1, 5002), (5003, 'URL ftp nuevo 005', 1, 5003);
ALTER TABLE Servicios ADD COLUMN IF NOT EXISTS idEquipo INT, ADD COLUMN IF NOT EXISTS Prioridad INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS IdTransmisor INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Prohibido INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idCuarentena INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS usrAlta VARCHAR(100) NOT NULL DEFAULT '';
INSERT IGNORE INTO Noticias (idNoticia, idSeccion, Noticia, idAccion, idRevision, Titulo, SubTitulo, Prioridad, FechaCreacion, HoraCreacion,
  idDeporte, idCompe, TipoProtagonista, idIdioma) VALUES
  (5001, 1, 'Texto de la noticia 005', 1, 1, 'Noticia de prueba 005', 'Subtitulo 005', 1, '20240115', '1030', 905, 5001, 1, 5001);
INSERT IGNORE INTO Noticias_ClientesNoticias (idNoticia, idClienteMaster) VALUES (5001, 5001);
INSERT IGNORE INTO Noticias_Protagonistas (idNoticia, idCal, idProtagonista, nbProtagonista) VALUES (5001, 0, 5001, 'Liga 005');
INSERT IGNORE INTO Onmobile_Mensajes (idMensaje, comment, game_id, hora_envio, home_team_short, enviado) VALUES
  (5001, 'Gol en el partido 005', 5001, '15/01/2024 10:30:00', 'Local ARG', 1);
UPDATE Onmobile_Mensajes SET hora_envio = '15/01/2024 10:30:00' WHERE idMensaje = 5001;

-- The Access files it opens (stubs/ADODB maps X.mdb to the MariaDB database x): the transmitters,
-- the competition 05001's database and the athletes' one.
CREATE DATABASE IF NOT EXISTS drasaracentros;
CREATE TABLE IF NOT EXISTS drasaracentros.ServidorGS (IdMaquina INT NOT NULL PRIMARY KEY, Nombre VARCHAR(100) NOT NULL DEFAULT '',
  Servidor INT NOT NULL DEFAULT 0, Transmisor INT NOT NULL DEFAULT 0, DiscoDat VARCHAR(100) NOT NULL DEFAULT '');
INSERT IGNORE INTO drasaracentros.ServidorGS (IdMaquina, Nombre, Servidor, Transmisor, DiscoDat) VALUES
  (5001, 'TRANSMISOR 005', 0, 1, 'c:'), (5002, 'SERVIDOR 005', -1, 1, 'z:');
CREATE DATABASE IF NOT EXISTS `05001`;
CREATE TABLE IF NOT EXISTS `05001`.Descripcion (TipoCompeticion INT NOT NULL PRIMARY KEY);
CREATE TABLE IF NOT EXISTS `05001`.Calendario (IdCal INT NOT NULL PRIMARY KEY, Jornada INT NOT NULL DEFAULT 0, CodFase INT NOT NULL DEFAULT 0,
  JornadaFase INT NOT NULL DEFAULT 0, Local VARCHAR(100) NOT NULL DEFAULT '', Visitante VARCHAR(100) NOT NULL DEFAULT '', Estado INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS `05001`.Equipos (Codigo INT NOT NULL PRIMARY KEY, Nombre VARCHAR(100) NOT NULL DEFAULT '');
CREATE TABLE IF NOT EXISTS `05001`.Jugadores (NidJugador INT NOT NULL PRIMARY KEY, Jugador VARCHAR(100) NOT NULL DEFAULT '',
  Equipo VARCHAR(100) NOT NULL DEFAULT '');
INSERT IGNORE INTO `05001`.Descripcion (TipoCompeticion) VALUES (1);
INSERT IGNORE INTO `05001`.Calendario (IdCal, Jornada, Local, Visitante) VALUES (5001, 1, 'Locales 005', 'Visitantes 005'), (5002, 2, 'Visitantes 005', 'Locales 005');
INSERT IGNORE INTO `05001`.Equipos (Codigo, Nombre) VALUES (5001, 'Locales 005'), (5002, 'Visitantes 005');
INSERT IGNORE INTO `05001`.Jugadores (NidJugador, Jugador, Equipo) VALUES (5001, 'Jugador Uno 005', 'Locales 005');
CREATE DATABASE IF NOT EXISTS infodeportistas;
CREATE TABLE IF NOT EXISTS infodeportistas.Jugadores (NidJugador INT NOT NULL PRIMARY KEY, Jugador VARCHAR(100) NOT NULL DEFAULT '',
  idDeporte INT NOT NULL DEFAULT 0, CodigoEquipo INT NOT NULL DEFAULT 0);
INSERT IGNORE INTO infodeportistas.Jugadores (NidJugador, Jugador, idDeporte, CodigoEquipo) VALUES (5001, 'Deportista 005', 905, 5001);

-- Match reports of the matches 5001 and 5002 of the competition 5001 (list 5001 of type 4), also put in Excel
INSERT IGNORE INTO Listas (idLista, idTipoLista, nbLista) VALUES (5001, 4, 'Lista cronicas 005');
-- Listas_Items has no unique key: the row is put back once, not added again at each load.
DELETE FROM Listas_Items WHERE idLista = 5001;
INSERT INTO Listas_Items (idLista, idItem) VALUES (5001, 5001);
INSERT IGNORE INTO Calendario (idCompe, idCal, CodFase, Jornada, Fecha, Hora, idLoc, idVis, nbLoc, nbVis, ResLoc, ResVis, PenLoc, PenVis, idEstado, Grupo)
  VALUES (5001, 5001, 0, 1, '20240115', '2030', 5011, 5012, 'Locales 005', 'Visitantes 005', 2, 1, 0, 0, 7, ''),
  (5001, 5002, 0, 1, '20240115', '1800', 5013, 5014, 'Atletico 005', 'Deportivo 005', 0, 3, 0, 0, 7, '');
