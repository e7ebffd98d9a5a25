-- Datos de los tests de 024 (deporte 94, competiciones 94001-94008): se recargan antes de cada test.
USE rallalin_allsports;
DELETE FROM Competiciones WHERE idCompe BETWEEN 94000 AND 94999;
DELETE FROM CompeticionesFases WHERE idCompe BETWEEN 94000 AND 94999;
DELETE FROM Calendario WHERE idCompe BETWEEN 94000 AND 94999;
DELETE FROM Clasificacion WHERE idCompe BETWEEN 94000 AND 94999;
DELETE FROM CompeticionesUID_Detalle WHERE idCompe BETWEEN 94000 AND 94999;
DELETE FROM Servicios WHERE idServicio = 94901;
DELETE FROM Listas_Items WHERE idItem BETWEEN 94000 AND 94999;
DELETE FROM Alias WHERE idItem BETWEEN 94000 AND 94999;
DELETE FROM Garbeto_Gsm WHERE idCompe BETWEEN 94000 AND 94999;
REPLACE INTO Conceptos (idTipo, idConcepto, nbConcepto) VALUES (4, 94, 'PRUEBAS 024');
REPLACE INTO Rangos (Tabla, idDeporte, Desde, Hasta) VALUES ('COMPETICIONES', 94, 94000, 94099);
REPLACE INTO CompeticionesUID (idCompeUnico, idDeporte, nbCompe) VALUES (940, 94, 'PRUEBAS');
INSERT INTO Competiciones (idCompe, nbCompe, idDeporte, Temporada, idEstado, idTipoCompe, idCompeUnico, opcResultados,
  idSeasonElvitra, idCompeElvitra, idTemporada, FechaInicio, usrAlta) VALUES
  (94001, 'Liga 2024-25', 94, 2024, 0, 1, 940, 6, 2024, 5, 202420250, '20240815', '20240701-1200'),
  (94002, 'Copa 2024', 94, 2024, 0, 1, 940, 7, 2024, 0, 202420240, '', '20240702-1200'),
  (94003, 'Supercopa 2024', 94, 2024, 0, 1, 940, 0, 2024, 0, 202420240, '', '20240703-1200'),
  (94004, 'Torneo 2024', 94, 2024, 100, 3, 940, 0, 2024, 0, 202420240, '', '20240704-1200'),
  (94005, 'Ranking 94', 94, 2024, 0, 8, 940, 0, 2024, 0, 202420240, '', '20240101-0900'),
  (94006, 'Open 2025', 94, 2025, 0, 2, 940, 0, 2025, 0, 202520250, '', '20250101-0900'),
  (94007, 'Liga 2023-24', 94, 2023, 7, 1, 940, 6, 2023, 5, 202320240, '', '20230701-1200'),
  (94008, 'Copa 2023', 94, 2023, 0, 1, 940, 0, 2023, 0, 202320230, '', '20230702-1200');
INSERT INTO CompeticionesFases (idCompe, CodFase, NJornadas, NGrupos, Puesto, TFases) VALUES
  (94001, 3, 38, 0, 10, 3), (94006, 1, 1, 0, 1, 1), (94006, 2, 1, 0, 2, 1);
INSERT INTO Calendario (idCompe, idCal, CodFase, Jornada, nbLoc, nbVis, idEstado, Fecha) VALUES
  (94001, 1, 3, 1, 'Atlético', 'Celta', 7, '20240815'), (94001, 2, 3, 2, 'Celta', 'Betis', 100, '20240822'),
  (94002, 1, 1, 1, 'Betis', 'Deportivo', 7, '20240901'), (94002, 2, 1, 2, 'Deportivo', 'Atlético', 2, '20240908'),
  (94005, 1, 0, 1, 'Ranking', '', 7, '20240101'),
  (94007, 1, 3, 1, 'Atlético', 'Betis', 7, '20230815'), (94007, 2, 3, 2, 'Betis', 'Celta', 7, '20230822');
INSERT INTO Clasificacion (idCompe, CodFase, Jornada, idEquipo, Puesto) VALUES (94007, 3, 1, 1, 1), (94007, 3, 2, 1, 1);
INSERT INTO Servicios (idServicio, idCompe) VALUES (94901, 94001);
INSERT INTO Listas_Items (idLista, idItem, idTipoItem) VALUES (94, 94001, 1);
INSERT INTO Alias (idItem, idTipoItem, idAlias, nbAlias) VALUES (94001, 1, 1, 'Liga 94');
INSERT INTO Garbeto_Gsm (idCompe, stageSDAPI, nbCompeSDAPI, idCompeSDAPI, idSeasonGsm, idRoundGsm) VALUES (94001, 'REG', 'Liga 2024-25', 'sd-5', 2024, 38);
