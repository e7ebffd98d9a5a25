-- 026/032 OeResultadosEnvios (Resultados de Envios): the sends the transmitters log (Envios_Envios, Envios_Ficheros),
-- the activity rows of Seguridad, the process-starter rows of ServidorMySql, results per updater (Calendario), mails (Noticias).
-- Rows in the ids 32001-32999; the sends are of 2 March 2026 (pick that day in the criteria dialog).
USE rallalin_allsports;

CREATE TABLE IF NOT EXISTS Envios_Envios (idEnvio INT NOT NULL AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE Envios_Envios ADD COLUMN IF NOT EXISTS idCliente INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idServicio INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Servicio VARCHAR(200) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS HoraEnvio VARCHAR(25) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Resultado INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS TipoEnvio INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS HoraInicioEnvio VARCHAR(25) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS EnvioCorreo INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Respuesta TEXT, ADD COLUMN IF NOT EXISTS Maquina VARCHAR(50) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS FicheroEnviado TEXT, ADD COLUMN IF NOT EXISTS idFicheroEnviado VARCHAR(30) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idCompe INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS siglasProducto VARCHAR(10) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Envios_Ficheros (idFicheroEnviado VARCHAR(30) NOT NULL PRIMARY KEY);
ALTER TABLE Envios_Ficheros ADD COLUMN IF NOT EXISTS FicheroEnviado LONGTEXT;
CREATE TABLE IF NOT EXISTS ServidorMySql (idServidor INT NOT NULL AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE ServidorMySql ADD COLUMN IF NOT EXISTS `host` VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS `user` VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS `password` VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS `database` VARCHAR(255) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS `option` VARCHAR(255) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS `port` VARCHAR(255) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Seguridad (FinCopia VARCHAR(100));
ALTER TABLE Seguridad ADD COLUMN IF NOT EXISTS InicioCopia VARCHAR(30);
CREATE TABLE IF NOT EXISTS Clientes (idCliente INT NOT NULL PRIMARY KEY);
ALTER TABLE Clientes ADD COLUMN IF NOT EXISTS nbCliente VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idTipoEnvio INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idClienteMaster INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS ClientesMaster (idClienteMaster INT NOT NULL PRIMARY KEY);
ALTER TABLE ClientesMaster ADD COLUMN IF NOT EXISTS nbClienteMaster VARCHAR(100) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Productos (idProducto INT NOT NULL PRIMARY KEY);
ALTER TABLE Productos ADD COLUMN IF NOT EXISTS SiglasProducto VARCHAR(10) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS nbProducto VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS idTipoProducto INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS chkVisible INT NOT NULL DEFAULT 1;
CREATE TABLE IF NOT EXISTS Competiciones (idCompe INT NOT NULL PRIMARY KEY);
ALTER TABLE Competiciones ADD COLUMN IF NOT EXISTS nbCompe VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idEstado INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Conceptos (idTipo INT NOT NULL, idConcepto INT NOT NULL, PRIMARY KEY (idTipo, idConcepto));
ALTER TABLE Conceptos ADD COLUMN IF NOT EXISTS nbConcepto VARCHAR(100) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Calendario (idCompe INT NOT NULL, idCal INT NOT NULL, PRIMARY KEY (idCompe, idCal));
ALTER TABLE Calendario ADD COLUMN IF NOT EXISTS Fecha VARCHAR(8) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idEstado INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS usrAltaResul VARCHAR(150) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS usrModifResul VARCHAR(150) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Documentadores (idDocumentador INT NOT NULL PRIMARY KEY);
ALTER TABLE Documentadores ADD COLUMN IF NOT EXISTS idDoc INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Noticias (idNoticia INT NOT NULL AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS idSeccion INT, ADD COLUMN IF NOT EXISTS Noticia TEXT;

-- Criteria lists and the names of the sends.
INSERT IGNORE INTO ClientesMaster (idClienteMaster, nbClienteMaster) VALUES (32001, 'Grupo Envios 032');
INSERT IGNORE INTO Clientes (idCliente, nbCliente, idTipoEnvio, idClienteMaster) VALUES (32001, 'Diario Envios 032', 1, 32001),
  (32002, 'Radio Envios 032', 2, 32001);
INSERT IGNORE INTO Productos (idProducto, SiglasProducto, nbProducto, idTipoProducto, chkVisible) VALUES (32001, 'R32', 'Resultados 032', 1, 1);
-- The sport's id stays under 1000: the programs index their sports arrays (Array_Deportes(999)) by it.
INSERT IGNORE INTO Conceptos (idTipo, idConcepto, nbConcepto) VALUES (4, 932, 'Deporte Envios 032');
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idDeporte, idEstado) VALUES (32001, 'Liga Envios 032', 932, 0);

-- Sends of 2 March 2026 on machine PC-ENVIOS-032: service 32001 OK at 10:00 then failed at 11:00 (its summary row is red),
-- service 32002 OK at 10:30. Each send keeps its file in Envios_Ficheros.
INSERT IGNORE INTO Envios_Envios (idEnvio, idCliente, idServicio, Servicio, HoraEnvio, Resultado, TipoEnvio, HoraInicioEnvio, Respuesta,
  Maquina, FicheroEnviado, idFicheroEnviado, idCompe, siglasProducto) VALUES
  (32001, 32001, 32001, 'Liga032.Xml', '2026-03-02T10:00:05', 0, 1, '2026-03-02T10:00:00', '226 Transfer complete', 'PC-ENVIOS-032', 'a', '32001', 32001, 'R32'),
  (32002, 32001, 32001, 'Liga032.Xml', '2026-03-02T11:00:05', 1, 1, '2026-03-02T11:00:00', '550 Permission denied', 'PC-ENVIOS-032', 'a', '32002', 32001, 'R32'),
  (32003, 32002, 32002, 'Copa032.Xml', '2026-03-02T10:30:05', 0, 2, '2026-03-02T10:30:00', '200 OK', 'PC-ENVIOS-032', 'a', '32003', 32001, 'R32');
INSERT IGNORE INTO Envios_Ficheros (idFicheroEnviado, FicheroEnviado) VALUES
  ('32001', '<Liga id="32001"><Partido>Local 1 - 0 Visitante</Partido></Liga>'),
  ('32002', '<Liga id="32001"><Partido>Local 2 - 0 Visitante</Partido></Liga>'),
  ('32003', '<Copa id="32001"><Partido>Local 0 - 0 Visitante</Partido></Copa>');

-- Activity rows (the live lists add fresh ones; these are listed by "Listar todos").
INSERT INTO Seguridad (FinCopia, InicioCopia) SELECT 'TRS-PC-ENVIOS-032', '2026-03-02T11:00:00' FROM DUAL
  WHERE NOT EXISTS (SELECT 1 FROM Seguridad WHERE FinCopia = 'TRS-PC-ENVIOS-032');
INSERT INTO Seguridad (FinCopia, InicioCopia) SELECT 'PRS-PC-ENVIOS-032', '2026-03-02T11:00:00' FROM DUAL
  WHERE NOT EXISTS (SELECT 1 FROM Seguridad WHERE FinCopia = 'PRS-PC-ENVIOS-032');

-- Process-starter settings of the transmitter (Gestión de procesos Remotos).
INSERT IGNORE INTO ServidorMySql (idServidor, `host`, `password`, `user`, `option`, `database`, `port`) VALUES
  (32001, 'GENERIC', 'SELVANIX_64_PARAM', 'INTERVALO_SEGUNDOS', '30', '', '');

-- Results of 2 March 2032 (a day no other part seeds) by updater: SDAPI, GSM and documenter 32001.
INSERT IGNORE INTO Documentadores (idDocumentador, idDoc) VALUES (32001, 32001);
INSERT IGNORE INTO Calendario (idCompe, idCal, Fecha, idEstado, usrAltaResul, usrModifResul) VALUES
  (32001, 32001, '20320302', 1, '20320302-SDAPI-1', ''),
  (32001, 32002, '20320302', 1, '20320302-AUTO de GSM', ''),
  (32001, 32003, '20320302', 1, '20320302-PC1-32001-', '');

-- A mail stored by the importer ("Descargar correos" writes it to a file and deletes it).
INSERT IGNORE INTO Noticias (idNoticia, idSeccion, Noticia) VALUES (32001, 50000, 'pop3####resultados@localhost####Resultado: Local 1 - 0 Visitante');
