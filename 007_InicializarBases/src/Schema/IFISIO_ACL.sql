-- Schema of database IFISIO_ACL: access log (ConexionACL).
-- Tables as 014_TablasAPPJR's classes read and write them; the first key column is the class's IdTabla,
-- line tables key on (code, Linea). No IDENTITY: the client makes every code. Run as one script per database,
-- batches separated by GO; the installer restores <name>.BAK built from it (see README).

CREATE TABLE dbo.Accesos (
  IdUsuario nvarchar(100) NOT NULL, Linea int NOT NULL, Fecha datetime, NombreUsuario nvarchar(255),
  FicheroAccedido nvarchar(255), DescripcionFichero nvarchar(255), Observaciones nvarchar(max), Codigo nvarchar(255),
  TipoAcceso int, Autorizado bit, PRIMARY KEY (IdUsuario, Linea))
GO
