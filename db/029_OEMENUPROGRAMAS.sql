-- 029 OE_MENU_PROGRAMAS: the office mail queue (Noticias, idSeccion 50000/50001/50005; a row waits while
-- Subtitulo is '' and is claimed by writing the machine name there) and the presence row (Seguridad).
CREATE DATABASE IF NOT EXISTS rallalin_allsports;
USE rallalin_allsports;
CREATE TABLE IF NOT EXISTS Noticias (idNoticia INT AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS idSeccion INT;
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS Noticia TEXT;
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS Subtitulo VARCHAR(255) NOT NULL DEFAULT '';
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS idCompe INT;
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS FechaCreacion DATETIME;
ALTER TABLE Noticias ADD COLUMN IF NOT EXISTS Prioridad INT;
CREATE TABLE IF NOT EXISTS Seguridad (FinCopia VARCHAR(100));
ALTER TABLE Seguridad ADD COLUMN IF NOT EXISTS InicioCopia VARCHAR(30);
-- One queued office mail (recipients####subject####body), for the download and the relay.
INSERT IGNORE INTO Noticias (idNoticia, idSeccion, Noticia, Subtitulo, idCompe, FechaCreacion, Prioridad)
  VALUES (1, 50001, 'avisos@localhost####Correo de prueba####Correo en cola de la oficina', '', -1, NOW(), -1);
