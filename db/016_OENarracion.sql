-- 016_OENarracion (OE_Narracion.exe): comentarios de narración, plantilla de un equipo, transmisores.
-- Columnas que leen y escriben sus trabajos y filas (ids 16001-16999) para cada uno.
USE rallalin_allsports;

CREATE TABLE IF NOT EXISTS Comentarios (idCom INT NOT NULL AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE Comentarios ADD COLUMN IF NOT EXISTS idCompe INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idPruebaUnico INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idEstado INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idIdioma VARCHAR(10) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS nbCom TEXT, ADD COLUMN IF NOT EXISTS Jornada INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Vuelta INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS usrAlta VARCHAR(150) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS usrModif VARCHAR(150) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Jugadores (idJugador INT NOT NULL PRIMARY KEY);
ALTER TABLE Jugadores ADD COLUMN IF NOT EXISTS nbJugador VARCHAR(100) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS JugadoresTemporadas (idCompe INT NOT NULL, idJugador INT NOT NULL, PRIMARY KEY (idCompe, idJugador));
ALTER TABLE JugadoresTemporadas ADD COLUMN IF NOT EXISTS idEquipo INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Dorsal VARCHAR(10) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS Maquinas (nbMaquina VARCHAR(50) NOT NULL PRIMARY KEY);
ALTER TABLE Maquinas ADD COLUMN IF NOT EXISTS idMaquina INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS DiscoDat VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Transmisor INT NOT NULL DEFAULT 0;
CREATE TABLE IF NOT EXISTS Directorios (nbDirectorio VARCHAR(50) NOT NULL PRIMARY KEY);
ALTER TABLE Directorios ADD COLUMN IF NOT EXISTS pathDirectorio VARCHAR(250) NOT NULL DEFAULT '';

-- Plantilla del equipo 16001 en la competición 16001 (un jugador de otro equipo queda fuera).
INSERT IGNORE INTO Jugadores (idJugador, nbJugador) VALUES (16001, 'Narra Uno'), (16002, 'Narra Siete'), (16003, 'Narra Diez'), (16004, 'Narra Otro');
INSERT IGNORE INTO JugadoresTemporadas (idCompe, idJugador, idEquipo, Dorsal) VALUES
  (16001, 16001, 16001, '1'), (16001, 16002, 16001, '7'), (16001, 16003, 16001, '10'), (16001, 16004, 16002, '4');
-- Un transmisor (Transmisor = 1) y una máquina que no lo es; el directorio de transmisión.
INSERT IGNORE INTO Maquinas (nbMaquina, idMaquina, DiscoDat, Transmisor) VALUES ('NARRACION16', 16001, 'c:', 1), ('REDACCION16', 16002, 'c:', 0);
INSERT IGNORE INTO Directorios (nbDirectorio, pathDirectorio) VALUES ('Transmision', 'drasara\\online');
-- Un comentario en curso (idEstado 0) con prefijo "GOL###", para modificarlo o borrarlo (Comentario nº 16001).
INSERT IGNORE INTO Comentarios (idCom, idCompe, Jornada, idPruebaUnico, Vuelta, idIdioma, idEstado, nbCom, usrAlta, usrModif) VALUES
  (16001, 16001, 3, 16001, 12, '1', 0, 'GOL###Primer comentario de la jornada', 'redaccion', '');
