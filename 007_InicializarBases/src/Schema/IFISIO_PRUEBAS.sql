-- Schema of database IFISIO_PRUEBAS: test files (ConexionPRU).
-- Tables as 014_TablasAPPJR's classes read and write them; the first key column is the class's IdTabla,
-- line tables key on (code, Linea). No IDENTITY: the client makes every code. Run as one script per database,
-- batches separated by GO; the installer restores <name>.BAK built from it (see README).

CREATE TABLE dbo.ArchivosPruebas (
  Archivo nvarchar(255) NOT NULL, Datos varbinary(max), UltimaModificacion datetime, PRIMARY KEY (Archivo))
GO
