' Maps rows of Profesionales_HorasLibres_Excepciones, each naming a professional, a line and a
' date, and offers one lookup and one insert over them. Profesionales_HorasLibres calls
' Seleccionar with the code and Linea of a matched row, and a True result here makes its checks
' return False.
Imports ElreVo.BD
Imports System.Text

Namespace Tablas
Public Class Profesionales_HorasLibres_Excepciones
    Inherits TablaBD_SQL

    Public Sub New()
        MyBase.New("Profesionales_HorasLibres_Excepciones", ConexionSQL)
    End Sub

    Public Property CodProfesional() As String
        Get
            Return Convert.ToString(MyBase.Campo("CodProfesional"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("CodProfesional") = value
        End Set
    End Property
    Public Property Linea() As Int32
        Get
            Return Convert.ToInt32(MyBase.Campo("Linea"))
        End Get
        Set(ByVal value As Int32)
            MyBase.Campo("Linea") = value
        End Set
    End Property
    Public Property Fecha() As Date
        Get
            Return Convert.ToDateTime(MyBase.Campo("Fecha"))
        End Get
        Set(ByVal value As Date)
            MyBase.Campo("Fecha") = value
        End Set
    End Property


    Public Shared Function SQL_Listado() As String
        Dim SQL_txt As String

        SQL_txt = "Select " & _
                  "Profesionales_HorasLibres_Excepciones.CodProfesional," & _
                  "Profesionales_HorasLibres_Excepciones.Linea," & _
                  "Profesionales_HorasLibres_Excepciones.Fecha" & _
                  " From Profesionales_HorasLibres_Excepciones"
        Return SQL_txt
    End Function
    ''' <summary>
    ''' Looks up exceptions for one professional and line on the day of Fecha; the stored Fecha goes
    ''' through dbo.DateOnly while the argument becomes a quoted yyyyMMdd literal, so any time in
    ''' the argument is ignored.
    ''' </summary>
    Function Seleccionar(ByVal Profesional As String, ByVal Lin As Integer, ByVal Fecha As Date) As Boolean
        Dim SQL As New StringBuilder

        SQL.Append("Select * from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodProfesional='")
        SQL.Append(Replace(Profesional, "'", "''"))
        SQL.Append("' And Linea=")
        SQL.Append(Lin.ToString)
        SQL.Append(" And dbo.DateOnly(Fecha)=")
        SQL.Append(Fecha.ToString("\'yyyyMMdd\'"))

        Return Me.ConsultaSQL(SQL.ToString)

    End Function
    ''' <summary>
    ''' Values are set between NuevoRegistro and AñadirRegistro so they land on the new record, and
    ''' GuardarNuevos then writes it. Nothing checks first for an existing row with the same
    ''' professional, line and date.
    ''' </summary>
    Sub Añadir(ByVal Profesional As String, ByVal Lin As Integer, ByVal Fecha As Date)
        MyBase.NuevoRegistro()
        Me.CodProfesional = Profesional
        Me.Linea = Lin
        Me.Fecha = Fecha

        MyBase.AñadirRegistro()
        MyBase.GuardarNuevos()

    End Sub
End Class
End Namespace
