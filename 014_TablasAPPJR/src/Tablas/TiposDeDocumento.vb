' Wraps the TiposDeDocumento table. Properties map the CodTipoDoc, Descripcion and
' TipoFichaPolicia columns through Campo, SQL_Listado gives a two-column query, and
' ObtenerRegistro copies the code and description into a Registros.TipoDeDocumento.
Namespace Tablas
Public Class TiposDeDocumento
    Inherits ElreVo.BD.TablaBD_SQL
    Public Sub New()
        MyBase.New("TiposDeDocumento", ElreVo.BD.FuncionesBD.ConexionSQL)
    End Sub
    Public Property CodTipoDoc() As String
        Get
            Return CStr(Campo("CodTipoDoc"))
        End Get
        Set(ByVal Value As String)
            Campo("CodTipoDoc") = Value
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
    Public Property TipoFichaPolicia() As String
        Get
            ' A NULL TipoFichaPolicia reads as an empty string, so a caller cannot tell NULL apart
            ' from a stored empty value.
            If Not IsDBNull(Campo("TipoFichaPolicia")) Then
                Return CStr(Campo("TipoFichaPolicia"))
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Campo("TipoFichaPolicia") = Value
        End Set
    End Property

    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        SQL = "Select TiposDeDocumento.CodTipoDoc,TiposDeDocumento.Descripcion From TiposDeDocumento"
        Return SQL
    End Function

    Public Function ObtenerRegistro() As TablasAPP.JR.Registros.TipoDeDocumento
        Dim Reg As TablasAPP.JR.Registros.TipoDeDocumento
        ' Only these two fields are copied, and TipoFichaPolicia is left out of the record.
        Reg.CodTipoDoc = CodTipoDoc
        Reg.Descripcion = Descripcion
        Return Reg
    End Function

End Class
End Namespace
