Imports System.Text
Imports ElreVo.BD

Namespace Tablas

    ''' <summary>
    ''' Binds this wrapper to the PlantillasTratamiento table over ConexionSQL, so each property
    ''' reads and writes a column of the row the object currently holds through Campo.
    ''' </summary>
    Public Class PlantillasTratamiento
        Inherits TablaBD_SQL

        Public Sub New()
            MyBase.New("PlantillasTratamiento", ConexionSQL)
        End Sub

        Public Property CodPlantilla() As Int32
            Get
                ' Unlike the _Cab and _Lin wrappers, there is no DBNull fallback here, so a null
                ' CodPlantilla fails when converted to Int32.
                Return Me.Campo("CodPlantilla")
            End Get
            Set(ByVal Value As Int32)
                Me.Campo("CodPlantilla") = Value
            End Set
        End Property

        Public Property Descripcion() As String
            Get
                Return Me.Campo("Descripcion")
            End Get
            Set(ByVal Value As String)
                Me.Campo("Descripcion") = Value
            End Set
        End Property

        ''' <summary>
        ''' Shared, so the list query can be built without loading a row; it selects every template
        ''' with no filter and no ordering.
        ''' </summary>
        Public Shared Function SQL_Listado() As String
            Dim B As New StringBuilder
            B.Append("Select PlantillasTratamiento.CodPlantilla,PlantillasTratamiento.Descripcion From PlantillasTratamiento")

            Return B.ToString
        End Function

        ''' <summary>
        ''' Copies the two column values of the row currently held by this object into a record.
        ''' </summary>
        Public Function ObtenerRegistro() As JR.Registros.PlantillaTratamiento
            Dim R As JR.Registros.PlantillaTratamiento
            R.CodPlantilla = Me.CodPlantilla
            R.Descripcion = Me.Descripcion

            Return R
        End Function

    End Class

End Namespace
