-- 027/030 SelvaNix (Transmisor): the services and clients it delivers to, the files it keeps and the sends it logs,
-- remote send requests (Envios_Resultados, idCliente 1000), activity/stop rows (Seguridad), mails and SFTP keys (Noticias),
-- the cycling code mapping (Conceptos). Rows in the ids 27001-27999; the client 27001 sends by FTP, 27002 and 27004-27006 by HTTP POST,
-- 27003 by SFTP, all to this machine.
USE rallalin_allsports;

CREATE TABLE IF NOT EXISTS Servicios (idServicio INT NOT NULL PRIMARY KEY);
ALTER TABLE Servicios ADD COLUMN IF NOT EXISTS idCliente INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idProducto INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS SiglasProducto VARCHAR(10) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idCompe INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idTabla INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idEquipo INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Prohibido INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idCuarentena INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Clientes (idCliente INT NOT NULL PRIMARY KEY);
ALTER TABLE Clientes ADD COLUMN IF NOT EXISTS nbCliente VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idTipoEnvio INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idClienteMaster INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idCuarentena INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Envio_Ftp_Host VARCHAR(200) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Envio_Ftp_Usuario VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Envio_Ftp_Password VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Envio_Ftp_Directorio VARCHAR(200) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Envio_Ftp_Puerto VARCHAR(10) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Envio_Ftp_Passive INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Envio_Ftp_ftps INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Envio_Http_Url VARCHAR(300) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Envio_Http_Usuario VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Envio_Http_Password VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Trace INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS emailError INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS emailErrorAdd VARCHAR(200) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS ClientesMaster (idClienteMaster INT NOT NULL PRIMARY KEY);
ALTER TABLE ClientesMaster ADD COLUMN IF NOT EXISTS nbClienteMaster VARCHAR(100) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Envios_Ficheros (idFicheroEnviado VARCHAR(30) NOT NULL PRIMARY KEY);
ALTER TABLE Envios_Ficheros ADD COLUMN IF NOT EXISTS FicheroEnviado LONGTEXT;
CREATE TABLE IF NOT EXISTS Envios_Resultados (idEnvio INT NOT NULL AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE Envios_Resultados ADD COLUMN IF NOT EXISTS idCliente INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Finalizado INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS HoraUltimoBien VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS HoraUltimoMal VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS HoraInicio VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Maquina VARCHAR(200) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Servicio TEXT, ADD COLUMN IF NOT EXISTS TipoEnvio VARCHAR(30) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS FechaEnvio VARCHAR(20) NOT NULL DEFAULT '';
-- The remote requests are marked done by idResultado (Mdl_EnviosRemotos.vb:127-137): the shared table's key under that name.
ALTER TABLE Envios_Resultados ADD COLUMN IF NOT EXISTS idResultado INT AS (idEnvio) VIRTUAL;
CREATE TABLE IF NOT EXISTS Seguridad (FinCopia VARCHAR(100));
ALTER TABLE Seguridad ADD COLUMN IF NOT EXISTS InicioCopia VARCHAR(30);
CREATE TABLE IF NOT EXISTS Noticias (idNoticia INT NOT NULL AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS idSeccion INT, ADD COLUMN IF NOT EXISTS Noticia TEXT, ADD COLUMN IF NOT EXISTS idCompe INT,
  ADD COLUMN IF NOT EXISTS FechaCreacion VARCHAR(30), ADD COLUMN IF NOT EXISTS Prioridad INT,
  ADD COLUMN IF NOT EXISTS idAccion INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Conceptos (idTipo INT NOT NULL, idConcepto INT NOT NULL, PRIMARY KEY (idTipo, idConcepto));
ALTER TABLE Conceptos ADD COLUMN IF NOT EXISTS nbConcepto VARCHAR(100) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS abrConcepto VARCHAR(20) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS abrConceptoElvitra VARCHAR(20) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idConceptoElvitra INT NOT NULL DEFAULT 0;

INSERT IGNORE INTO ClientesMaster (idClienteMaster, nbClienteMaster) VALUES (27001, 'Grupo Transmisor 027');
INSERT IGNORE INTO Clientes (idCliente, nbCliente, idTipoEnvio, idClienteMaster, Envio_Ftp_Host, Envio_Ftp_Usuario, Envio_Ftp_Password,
  Envio_Ftp_Directorio, Envio_Ftp_Puerto, Envio_Ftp_Passive, Trace) VALUES
  (27001, 'Diario FTP 027', 1, 27001, 'localhost', 'trs027', 'trs027', '/', '2127', 1, 1);
INSERT IGNORE INTO Clientes (idCliente, nbCliente, idTipoEnvio, idClienteMaster, Envio_Http_Url, Envio_Http_Usuario, Envio_Http_Password, Trace) VALUES
  (27002, 'Diario HTTP 027', 2, 27001, 'localhost:2128/r27', 'trs027', 'trs027', 1);
-- 27003 sends by SFTP with the key it takes from Noticias (idSeccion 101, idAccion 27003), which the test lays with its sshd.
INSERT IGNORE INTO Clientes (idCliente, nbCliente, idTipoEnvio, idClienteMaster, Envio_Ftp_Host, Envio_Ftp_Usuario, Envio_Ftp_Directorio,
  Envio_Ftp_Puerto, Envio_Ftp_ftps, Trace) VALUES (27003, 'Diario SFTP 027', 4, 27001, 'localhost', 'root', '/tmp/sftp027/in', '2129', 1, 1);
-- 27004-27006 post the file in the other HTTP forms (5 form-urlencoded, 6 multipart, 7 header list) to the same receiver.
INSERT IGNORE INTO Clientes (idCliente, nbCliente, idTipoEnvio, idClienteMaster, Envio_Http_Url, Envio_Http_Password, Trace) VALUES
  (27004, 'Diario HTTP5 027', 5, 27001, 'http://localhost:2128/r5', 'trs027', 1), (27005, 'Diario HTTP6 027', 6, 27001, 'http://localhost:2128/r6', 'trs027', 1),
  (27006, 'Diario HTTP7 027', 7, 27001, 'http://localhost:2128/r7', 'trs027', 1);
INSERT IGNORE INTO Servicios (idServicio, idCliente, idProducto, SiglasProducto, idCompe, idTabla, idEquipo) VALUES
  (27001, 27001, 27001, 'R27', 27001, 0, 0), (27002, 27002, 27001, 'R27', 27001, 0, 0),
  (27003, 27003, 27001, 'R27', 27001, 0, 0), (27004, 27004, 27001, 'R27', 27001, 0, 0), (27005, 27005, 27001, 'R27', 27001, 0, 0),
  (27006, 27006, 27001, 'R27', 27001, 0, 0);
INSERT IGNORE INTO Conceptos (idTipo, idConcepto, nbConcepto, abrConcepto, abrConceptoElvitra) VALUES (7, 27001, 'Ciclismo 027', 'R27', 'C27');
-- 27007 posts by HTTP to a receiver that is not there (port 2128 outside the FTP/HTTP test), so its sends fail and, past the
-- retries, its error mail (emailError) is queued.
INSERT IGNORE INTO Clientes (idCliente, nbCliente, idTipoEnvio, idClienteMaster, Envio_Http_Url, Envio_Http_Usuario, Envio_Http_Password, Trace,
  emailError, emailErrorAdd) VALUES (27007, 'Diario caido 027', 2, 27001, 'localhost:2128/m27', 'trs027', 'trs027', 1, 1, 'errores027@localhost');
INSERT IGNORE INTO Servicios (idServicio, idCliente, idProducto, SiglasProducto, idCompe, idTabla, idEquipo) VALUES (27007, 27007, 27007, 'M27', 27007, 0, 0);
