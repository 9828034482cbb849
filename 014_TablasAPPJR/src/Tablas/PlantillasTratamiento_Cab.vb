Imports System.Text
Imports ElreVo.BD

Namespace Tablas

    ''' <summary>
    ''' Wraps PlantillasTratamiento_Cab, whose rows point to a template through CodPlantilla;
    ''' Seleccionar loads them by that column, and the null-tolerant getters let ObtenerRegistro
    ''' copy any loaded row.
    ''' </summary>
    Public Class PlantillasTratamiento_Cab
        Inherits TablaBD_SQL

        Public Sub New()
            MyBase.New("PlantillasTratamiento_Cab", ConexionSQL)
        End Sub

        Public Property Id() As Int32
            Get
                Return Me.Campo("Id")
            End Get
            Set(ByVal Value As Int32)
                Me.Campo("Id") = Value
            End Set
        End Property

        Public Property Categoria() As String
            Get
                ' A null Categoria reads as an empty string, so neither callers nor
                ' ObtenerRegistro ever receive DBNull from this property.
                If Not Convert.IsDBNull(Me.Campo("Categoria")) Then
                    Return Me.Campo("Categoria")
                Else
                    Return ""
                End If
            End Get
            Set(ByVal Value As String)
                Me.Campo("Categoria") = Value
            End Set
        End Property

        Public Property CodPlantilla() As Int32
            Get
                ' A null CodPlantilla reads as 0 instead of failing the Int32 conversion.
                If Not Convert.IsDBNull(Me.Campo("CodPlantilla")) Then
                    Return Me.Campo("CodPlantilla")
                Else
                    Return 0
                End If
            End Get
            Set(ByVal Value As Int32)
                Me.Campo("CodPlantilla") = Value
            End Set
        End Property

        Public Shared Function SQL_Listado() As String
            Dim B As New StringBuilder
            B.Append("Select PlantillasTratamiento_Cab.Id,PlantillasTratamiento_Cab.Categoria,PlantillasTratamiento_Cab.CodPlantilla From PlantillasTratamiento_Cab")

            Return B.ToString
        End Function

        ''' <summary>
        ''' Copies the current row; because the getters already map nulls, the record holds "" or 0
        ''' where the table has NULL.
        ''' </summary>
        Public Function ObtenerRegistro() As JR.Registros.PlantillaTratamiento_Cab
            Dim R As JR.Registros.PlantillaTratamiento_Cab
            R.Id = Me.Id
            R.Categoria = Me.Categoria
            R.CodPlantilla = Me.CodPlantilla

            Return R
        End Function

        ''' <summary>
        ''' Loads every row whose CodPlantilla equals the argument; the integer is appended
        ''' unquoted, e.g. 5 appends " Where CodPlantilla=5". The Boolean is whatever ConsultaSQL
        ''' reports for that query.
        ''' </summary>
        Public Function Seleccionar(ByVal CodPlantilla As Int32) As Boolean
            Dim B As New StringBuilder
            B.Append("Select * from ")
            B.Append(Me.ObtenerNombreTabla)
            B.Append(" Where CodPlantilla=")
            B.Append(CodPlantilla.ToString)

            Return Me.ConsultaSQL(B.ToString)
        End Function


    End Class

End Namespace
