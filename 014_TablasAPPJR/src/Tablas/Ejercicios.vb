' Maps rows of the Ejercicios table (code, description, date range and year) onto typed properties
' that go through the inherited Campo indexer. ObtenerRegistro copies the current values into an
' Ejercicio, and SeleccionarEjercicio looks a row up by year through the inherited Buscar.
Imports ElreVo.BD
Imports TablasAPP.JR.Registros
Imports System.Drawing.Font

Namespace Tablas

    Public Class Ejercicios
        Inherits TablaBD_SQL

        Public Sub New()
            MyBase.New("Ejercicios", FuncionesBD.ConexionSQL)
        End Sub


        Public Property CodEjercicio() As String
            Get

                Return Convert.ToString(Campo("CodEjercicio"))

            End Get
            Set(ByVal Value As String)

                Campo("CodEjercicio") = Value

            End Set
        End Property

        Public Property Descripcion() As String
            Get

                Return Convert.ToString(Campo("Descripcion"))

            End Get
            Set(ByVal Value As String)

                Campo("Descripcion") = Value

            End Set
        End Property

        Public Property DesdeFecha() As Date
            Get

                ' There is no DBNull check here, and Convert.ToDateTime throws
                ' InvalidCastException on DBNull.Value. HastaFecha and Año behave the same way.
                Return Convert.ToDateTime(Campo("DesdeFecha"))

            End Get
            Set(ByVal Value As Date)

                Campo("DesdeFecha") = Value

            End Set
        End Property

        Public Property HastaFecha() As Date
            Get

                Return Convert.ToDateTime(Campo("HastaFecha"))

            End Get
            Set(ByVal Value As Date)

                Campo("HastaFecha") = Value

            End Set
        End Property

        Public Property Año() As Integer
            Get

                Return Convert.ToInt32(Campo("Año"))

            End Get
            Set(ByVal Value As Integer)

                Campo("Año") = Value

            End Set
        End Property



        Public Shared Function SQL_Listado() As String
            ' Año is not among the selected columns.
            Dim SQL As String = "Select Ejercicios.CodEjercicio,Ejercicios.Descripcion,Ejercicios.DesdeFecha,Ejercicios.HastaFecha From Ejercicios"
            Return SQL

        End Function

#Region " Metodos de la clase "
        Public Function ObtenerRegistro() As Ejercicio
            ' Only the four values that SQL_Listado also selects are copied, and Año is left out.
            Dim Cod As Ejercicio
            Cod.CodEjercicio = CodEjercicio
            Cod.Descripcion = Descripcion
            Cod.DesdeFecha = DesdeFecha
            Cod.HastaFecha = HastaFecha
            Return Cod
        End Function

        Function SeleccionarEjercicio(ByVal Año As Integer) As Boolean
            ' The parameter shadows the Año property, so the argument value is what gets passed to
            ' Buscar with the column name "Año".
            Return Buscar("Año", Año)
        End Function

#End Region

    End Class

End Namespace
