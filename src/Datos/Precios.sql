-- Local settings read at start: the identifiers of this installation.
CREATE TABLE Precios (Disco TEXT, Proc TEXT);
INSERT INTO Precios VALUES ('D1', 'P1');
