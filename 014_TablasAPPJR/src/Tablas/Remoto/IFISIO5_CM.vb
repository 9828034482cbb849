' Maps rows of the "CM" table, opened on ConexConfSQL, onto typed properties. Each getter converts
' the base class's Campo value for its column, and each setter writes back into Campo, so the
' properties act on whatever row the TablaBD_SQL base currently holds.
Imports ElreVo.BD

Namespace Tablas.Remoto
Public Class IFISIO5_CM
  Inherits TablaBD_SQL

  Public Sub New()
    MyBase.new("CM", ConexConfSQL)
  End Sub

#Region " Campos de la tabla "

  Public Property ID() As Int32
    Get
      ' Convert.ToInt32 throws InvalidCastException on DBNull, so ID expects a non-null column,
      ' while the string getters below turn DBNull into an empty string.
      Return Convert.ToInt32(Campo("ID"))
    End Get
    Set(ByVal Value As Int32)
      Campo("ID") = Value
    End Set
  End Property


  Public Property Nombre() As String
    Get
      Return Convert.ToString(Campo("Nombre"))
    End Get
    Set(ByVal Value As String)
      Campo("Nombre") = Value
    End Set
  End Property


  Public Property Apellidos() As String
    Get
      Return Convert.ToString(Campo("Apellidos"))
    End Get
    Set(ByVal Value As String)
      Campo("Apellidos") = Value
    End Set
  End Property


  Public Property TelefonoFijo() As String
    Get
      Return Convert.ToString(Campo("TelefonoFijo"))
    End Get
    Set(ByVal Value As String)
      Campo("TelefonoFijo") = Value
    End Set
  End Property


  Public Property TelefonoMovil() As String
    Get
      Return Convert.ToString(Campo("TelefonoMovil"))
    End Get
    Set(ByVal Value As String)
      Campo("TelefonoMovil") = Value
    End Set
  End Property

#End Region

End Class
End Namespace
