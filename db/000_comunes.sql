-- Shared pieces (Comunes/): the users that FrmAcceso identifies (002, 028, 009 when started with no command line).
USE rallalin_allsports;
CREATE TABLE IF NOT EXISTS Usuarios (
  idUsuario INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  nbUsuario VARCHAR(50) NOT NULL UNIQUE,
  Password VARCHAR(50) NOT NULL DEFAULT '',
  Nivel INT NOT NULL DEFAULT 1
);
