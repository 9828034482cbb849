' Maps the Cajas table of cash boxes onto typed properties read and written through the inherited
' Campo accessor. It also offers a report query, a selection by establishment and a copy into a
' Registros.Caja value. Cajas_Cab uses this class to fetch a box's stored code when it builds
' session codes.
Imports ElreVo.BD

Namespace Tablas
Public Class Cajas
    Inherits TablaBD_SQL

  Public Sub New()
    MyBase.New("Cajas", FuncionesBD.ConexionSQL)
  End Sub

  Public Property CodCaja() As String
    Get
      Return CStr(Campo("CodCaja"))
    End Get
    Set(ByVal Value As String)
      Campo("CodCaja") = Value
    End Set
  End Property

  Public Property Descripcion() As String
    Get
      Return CStr(Campo("Descripcion"))
    End Get
    Set(ByVal Value As String)
      Campo("Descripcion") = Value
    End Set
  End Property

  Public Shared Function SQL_Listado() As String
    ' Numero and Establecimiento appear in this listing even though no property of this class
    ' exposes them.
    Dim listado As String = "Select Cajas.CodCaja,Cajas.Numero,Cajas.Establecimiento,Cajas.Descripcion From Cajas"

    Return listado
  End Function

  Public Function CajasEstablecimiento(ByVal Establecimiento As String) As Boolean
    Dim comandoSQL As New System.Text.StringBuilder

    comandoSQL.Append("Select * from ")
    comandoSQL.Append(Me.ObtenerNombreTabla)
    comandoSQL.Append(" Where Establecimiento='")
    ' Single quotes are doubled so the value stays inside the SQL string literal.
    comandoSQL.Append(Replace(Establecimiento, "'", "''"))
    comandoSQL.Append("' ")

    Return Me.ConsultaSQL(comandoSQL.ToString)
  End Function

  Public Function ObtenerRegistro() As Registros.Caja
    Dim registro As Registros.Caja

    registro.CodCaja = CodCaja
    registro.Descripcion = Descripcion

    Return registro
  End Function
End Class
End Namespace
