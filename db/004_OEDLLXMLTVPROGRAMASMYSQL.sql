-- 004_OEDLLXMLTVPROGRAMASMYSQL (OE_DLL_XML_TV_PROGRAMAS_MYSQL.dll): TTV (channels) and PTV (TV schedule).
USE rallalin_allsports;
CREATE TABLE IF NOT EXISTS Televisiones (idTV INT NOT NULL PRIMARY KEY);
ALTER TABLE Televisiones ADD COLUMN IF NOT EXISTS nbTV VARCHAR(100), ADD COLUMN IF NOT EXISTS abrTV VARCHAR(20),
  ADD COLUMN IF NOT EXISTS idTipo INT, ADD COLUMN IF NOT EXISTS idClase INT, ADD COLUMN IF NOT EXISTS idsTelevisiones VARCHAR(200);
CREATE TABLE IF NOT EXISTS Conceptos (idTipo INT NOT NULL, idConcepto INT NOT NULL, PRIMARY KEY (idTipo, idConcepto));
ALTER TABLE Conceptos ADD COLUMN IF NOT EXISTS nbConcepto VARCHAR(100) NOT NULL DEFAULT '';
CREATE TABLE IF NOT EXISTS TelevisionesProgramacion (idProgramacion INT NOT NULL PRIMARY KEY);
ALTER TABLE TelevisionesProgramacion ADD COLUMN IF NOT EXISTS Fecha VARCHAR(8) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Hora VARCHAR(4), ADD COLUMN IF NOT EXISTS idTv INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idDeporte INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS idCompe INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS nbCompe VARCHAR(150), ADD COLUMN IF NOT EXISTS idCal INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS idTipoProgramacion INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS nbProgramacion VARCHAR(200) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS CodFase INT NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS Jornada INT NOT NULL DEFAULT 0;
-- The remote queue (009's SalvarFicheroAEnviar) when Directorio_OnLine holds REMOTO.
CREATE TABLE IF NOT EXISTS Envios_Ficheros (idFicheroEnviado VARCHAR(30) NOT NULL PRIMARY KEY);
ALTER TABLE Envios_Ficheros ADD COLUMN IF NOT EXISTS FicheroEnviado LONGTEXT;
CREATE TABLE IF NOT EXISTS Envios_Resultados (idEnvio INT NOT NULL AUTO_INCREMENT PRIMARY KEY);
ALTER TABLE Envios_Resultados ADD COLUMN IF NOT EXISTS idCliente INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS FechaEnvio VARCHAR(20) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS idServicio INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS Servicio TEXT, ADD COLUMN IF NOT EXISTS TipoEnvio VARCHAR(30) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Horainicio VARCHAR(20) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS HoraUltimoMal VARCHAR(20) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS Maquina VARCHAR(50) NOT NULL DEFAULT '', ADD COLUMN IF NOT EXISTS Programa VARCHAR(50) NOT NULL DEFAULT '';

-- Rows: two channels and a themed group of both; a sport; the schedule of 1-2 March 2026.
INSERT IGNORE INTO Televisiones (idTV, nbTV, abrTV, idTipo, idClase, idsTelevisiones) VALUES
  (4001, 'Canal Deportes 004', 'CD4', 1, 1, ',4001,'), (4002, 'Teledeporte 004', 'TD4', 1, 1, ',4002,'),
  (4003, 'Temática Fútbol 004', 'TF4', 2, 1, ',4001,4002,');
-- The sport's id stays under 1000: the programs index their sports arrays (Array_Deportes(999)) by it
-- (4001, used before, is taken out).
DELETE FROM Conceptos WHERE idTipo = 4 AND idConcepto = 4001;
INSERT IGNORE INTO Conceptos (idTipo, idConcepto, nbConcepto) VALUES (4, 904, 'Pádel 004');
INSERT IGNORE INTO TelevisionesProgramacion (idProgramacion, Fecha, Hora, idTv, idDeporte, idCompe, nbCompe, idCal,
  idTipoProgramacion, nbProgramacion, CodFase, Jornada) VALUES
  (4001, '20260301', '2100', 4001, 904, 4001, 'Liga Pádel 004', 1, 1, 'Final en directo', 1, 3),
  (4002, '20260302', '1030', 4002, 904, 4001, 'Liga Pádel 004', 1, 2, 'Final en diferido', 1, 3);
