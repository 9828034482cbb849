-- Schema of database IFISIO_ER: exercise images (ConexionER).
-- Tables as 014_TablasAPPJR's classes read and write them; the first key column is the class's IdTabla,
-- line tables key on (code, Linea). No IDENTITY: the client makes every code. Run as one script per database,
-- batches separated by GO; the installer restores <name>.BAK built from it (see README).

CREATE TABLE dbo.Imagenes (
  CodEjercicio int NOT NULL, Imagen varbinary(max), PRIMARY KEY (CodEjercicio))
GO
