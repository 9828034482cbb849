' Maps the EtiquetasBrother table, with one row per label size keyed by CodTamaño. Each row holds
' a description, sizes in millimetres (AltoMM, AnchoMM), the Heigh and Width values, a landscape
' flag and a printer name. ObtenerRegistro copies all eight properties into an EtiquetaBrother
' record. SQL_Listado lists every column except Impresora.
Imports ElreVo.BD
Imports TablasAPP.JR.Registros

Namespace Tablas
Public Class EtiquetasBrother
    Inherits TablaBD_SQL


#Region "... TABLA SQL ..."

    Public Sub New()
        MyBase.New("EtiquetasBrother", FuncionesBD.ConexionSQL)
    End Sub

#End Region

#Region " CÓDIGO"

    Public Property CodTamaño() As Integer
        Get
            Return Convert.ToInt32(MyBase.Campo("CodTamaño"))
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("CodTamaño") = Value
        End Set
    End Property

#End Region

#Region " CAMPO DESCRIPCION"

    Public Property Descripcion() As String
        Get
            Return Convert.ToString(MyBase.Campo("Descripcion"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Descripcion") = Value
        End Set
    End Property

#End Region

#Region " CAMPO ALTO MM"

    Public Property AltoMM() As Integer
        Get
            Return Convert.ToInt32(MyBase.Campo("AltoMM"))
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("AltoMM") = Value
        End Set
    End Property

#End Region

#Region " CAMPO ANCHO MM"

    Public Property AnchoMM() As Integer
        Get
            Return Convert.ToInt32(MyBase.Campo("AnchoMM"))
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("AnchoMM") = Value
        End Set
    End Property

#End Region

#Region " CAMPO ALTO"

    ''' <summary>
    ''' The column is named Heigh, with no final t, and the property and the record field keep that
    ''' name.
    ''' </summary>
    Public Property Heigh() As Integer
        Get
            Return Convert.ToInt32(MyBase.Campo("Heigh"))
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("Heigh") = Value
        End Set
    End Property

#End Region

#Region " CAMPO ANCHO"

    Public Property Width() As Integer
        Get
            Return Convert.ToInt32(MyBase.Campo("Width"))
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("Width") = Value
        End Set
    End Property

#End Region

#Region " CAMPO APAISADO"

    Public Property ImprimirApaisado() As Boolean
        Get
            Return Convert.ToBoolean(MyBase.Campo("ImprimirApaisado"))
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Campo("ImprimirApaisado") = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' A DBNull printer column reads as an empty string. The setter stores the given value as it
    ''' is, including Nothing.
    ''' </summary>
    Public Property Impresora() As String
        Get
            If Not Convert.IsDBNull(MyBase.Campo("Impresora")) Then
                Return Convert.ToString(MyBase.Campo("Impresora"))
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Impresora") = Value
        End Set
    End Property

#Region " CONSULTAS SQL"


    Public Shared Function SQL_Listado() As String
        SQL_Listado = "Select EtiquetasBrother.CodTamaño,EtiquetasBrother.Descripcion,EtiquetasBrother.AltoMM,EtiquetasBrother.AnchoMM,EtiquetasBrother.Heigh,EtiquetasBrother.Width,EtiquetasBrother.ImprimirApaisado From EtiquetasBrother"
    End Function


#End Region

    ''' <summary>
    ''' Reads each property, so the record gets the same conversions as the getters. Impresora is ""
    ''' when empty, while a DBNull in a numeric or Boolean column makes Convert throw during the
    ''' copy.
    ''' </summary>
    Public Function ObtenerRegistro() As EtiquetaBrother
        Dim Reg As EtiquetaBrother
        Reg.CodTamaño = Me.CodTamaño
        Reg.Descripcion = Me.Descripcion
        Reg.AltoMM = Me.AltoMM
        Reg.AnchoMM = Me.AnchoMM
        Reg.Heigh = Me.Heigh
        Reg.Width = Me.Width
        Reg.ImprimirApaisado = Me.ImprimirApaisado
        Reg.Impresora = Me.Impresora
        ObtenerRegistro = Reg
    End Function

End Class
End Namespace
