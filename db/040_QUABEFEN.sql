-- 040_QUABEFEN (QUABEFEN.dll, the ODBC standings library that 022 and 036 call): its tables and columns are
-- GARRITOR's (db/010_GARRITOR.sql, same algorithm); here the competitions 40001-40003 its jobs run on.
USE rallalin_allsports;

-- 40001: football league (type 1, 3/1/0), rounds 1-2 of phase 1 played, round 3 to come; phase 2 a knockout
-- (TFases 2: nothing to calculate). 40002: the NBA (idCompeUnico 6202, type 4, divisions 11/21, STATS codes in
-- idEquipoElvitra). 40003: standings loaded from the feed (type 10000: only the XML).
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idCompeUnico, Temporada, idDeporte, idTipoCompe, idTipoEquipo, Division,
  PuntosGanar, PuntosEmpatar, PuntosPerder, NJornadas, idTipoClasificacion) VALUES
  (40001, 'Liga QUABEFEN', 0, 2024, 1, 1, 1, 1, 3, 1, 0, 3, 1),
  (40002, 'NBA QUABEFEN', 6202, 2024, 3, 4, 1, 1, 1, 0, 0, 82, 4),
  (40003, 'Liga Elvitra QUABEFEN', 0, 2024, 1, 1, 1, 1, 3, 1, 0, 38, 10000);
INSERT IGNORE INTO CompeticionesFases (idCompe, CodFase, TFases, NJornadas) VALUES
  (40001, 1, 3, 3), (40001, 2, 2, 1), (40002, 1, 3, 82), (40003, 1, 3, 38);
INSERT IGNORE INTO Equipos (idEquipo, nbEquipo, Grupo, Pais, idEquipoElvitra, idDeporte) VALUES
  (40011, 'Arga CF', '', 'ESP', 0, 1), (40012, 'Bidasoa FC', '', 'ESP', 0, 1), (40013, 'Cinca UD', '', 'ESP', 0, 1),
  (40014, 'Deva CD', '', 'ESP', 0, 1),
  (40021, 'Norte Uno', '11', 'USA', 400021, 3), (40022, 'Norte Dos', '11', 'USA', 400022, 3),
  (40023, 'Sur Uno', '21', 'USA', 400023, 3), (40024, 'Sur Dos', '21', 'USA', 400024, 3);
INSERT IGNORE INTO Calendario (idCompe, idCal, CodFase, Jornada, Grupo, idLoc, idVis, ResLoc, ResVis, idEstado) VALUES
  (40001, 1, 1, 1, '', 40011, 40012, 2, 0, 7), (40001, 2, 1, 1, '', 40013, 40014, 1, 1, 7),
  (40001, 3, 1, 2, '', 40012, 40013, 3, 1, 7), (40001, 4, 1, 2, '', 40014, 40011, 0, 1, 2),
  (40001, 5, 1, 3, '', 40011, 40013, 0, 0, 0), (40001, 6, 1, 3, '', 40012, 40014, 0, 0, 0),
  (40001, 7, 2, 1, '', 40011, 40012, 0, 0, 0),
  (40002, 1, 1, 1, '', 40021, 40023, 100, 90, 7), (40002, 2, 1, 1, '', 40022, 40024, 95, 99, 7),
  (40002, 3, 1, 2, '', 40023, 40022, 101, 100, 7), (40002, 4, 1, 2, '', 40024, 40021, 88, 110, 7);
-- One point off Cinca UD (40013) in round 1 of phase 1 of 40001.
INSERT IGNORE INTO Sanciones (idSancion, idCompe, idTipoItem, idItem, CodFase, Jornada, Puntos, Goles) VALUES
  (40001, 40001, 2, 40013, 1, 1, 1, 0);
-- 40003's standings as the feed left them (rewritten on every load).
DELETE FROM Clasificacion WHERE idCompe = 40003;
INSERT INTO Clasificacion (idCompe, idDeporte, Temporada, idEquipo, CodFase, Jornada, Grupo, Puesto, NPuntos, NPartidosJugados) VALUES
  (40003, 1, 2024, 40011, 1, 5, '', 1, 13, 5), (40003, 1, 2024, 40012, 1, 5, '', 2, 10, 5);
-- 40045: type 45; phase 2, the one it reads as the earlier phase, has a match but no stored standings.
INSERT IGNORE INTO Competiciones (idCompe, nbCompe, idCompeUnico, Temporada, idDeporte, idTipoCompe, idTipoEquipo, Division,
  PuntosGanar, PuntosEmpatar, PuntosPerder, NJornadas, idTipoClasificacion) VALUES (40045, 'Hockey QUABEFEN', 0, 2024, 1, 1, 1, 1, 3, 1, 0, 1, 45);
INSERT IGNORE INTO CompeticionesFases (idCompe, CodFase, TFases, NJornadas) VALUES (40045, 1, 3, 1), (40045, 2, 3, 1);
INSERT IGNORE INTO Calendario (idCompe, idCal, CodFase, Jornada, Grupo, idLoc, idVis, ResLoc, ResVis, idEstado) VALUES
  (40045, 1, 1, 1, 'A', 40011, 40012, 2, 0, 7), (40045, 2, 2, 1, 'A', 40012, 40011, 1, 1, 7);
