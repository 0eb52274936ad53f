DELETE FROM PerHorario; DELETE FROM PerCfgAgeCita; DELETE FROM PerAnexo;
INSERT INTO PerHorario (idPerHorario, idPersonal, idTipDia, Activo) VALUES (1, 1, 1, 1), (2, 1, 2, 1), (3, 2, 1, 1), (4, 3, 1, 0);
INSERT INTO PerCfgAgeCita (idPerCfgAgeCita, idPersonal, idTipAgeCita) VALUES (1, 1, 5), (2, 1, 6);
-- Person 1 was born 40 years, -2 months and +5 days ago.
INSERT INTO PerAnexo (IDPersonal, Fecha, Edad) VALUES
  (1, current_date - interval '40 years' + interval '2 months' - interval '5 days', 0), (2, '2000-01-01', 0);
