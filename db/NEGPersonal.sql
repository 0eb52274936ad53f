-- The tables of the staff records that NEGPersonal reads and writes.
CREATE TABLE PerAnexo (IDPersonal INT PRIMARY KEY, Fecha DATE, Edad INT);
CREATE TABLE TipDia (idTipDia INT PRIMARY KEY, DesTipDia VARCHAR(20));
CREATE TABLE PerHorario (idPerHorario INT PRIMARY KEY, idPersonal INT, idTipDia INT, Activo INT DEFAULT 0);
CREATE TABLE PerCfgAgeCita (idPerCfgAgeCita INT PRIMARY KEY, idPersonal INT, idTipAgeCita INT);
INSERT INTO TipDia (idTipDia, DesTipDia) VALUES (1, 'Lunes'), (2, 'Martes'), (3, 'Miercoles'),
  (4, 'Jueves'), (5, 'Viernes'), (6, 'Sabado'), (7, 'Domingo');
