DELETE FROM PerHorario; DELETE FROM PerCfgAgeCita; DELETE FROM PerAnexo;
INSERT INTO PerHorario (idPerHorario, idPersonal, idTipDia, Activo) VALUES (1, 1, 1, 1), (2, 1, 2, 1), (3, 2, 1, 1), (4, 3, 1, 0);
INSERT INTO PerCfgAgeCita (idPerCfgAgeCita, idPersonal, idTipAgeCita) VALUES (1, 1, 5), (2, 1, 6);
-- Today is 31 January 2026: person 1 was born 40 years, -2 months and +5 days ago; person 2 turns 26 tomorrow.
CREATE OR REPLACE FUNCTION getdate() RETURNS timestamp LANGUAGE sql AS 'SELECT timestamp ''2026-01-31''';
INSERT INTO PerAnexo (IDPersonal, Fecha, Edad) VALUES (1, '1986-03-26', 0), (2, '2000-02-01', 0);
