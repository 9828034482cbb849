Imports System.Text
Imports ElreVo.BD

Namespace Tablas

    ''' <summary>
    ''' Wraps PlantillasTratamiento_Lin, where each row is a numbered line (Linea) under an Id
    ''' holding one treatment text; EliminarLinea needs both numbers to address a single line.
    ''' </summary>
    Public Class PlantillasTratamiento_Lin
        Inherits TablaBD_SQL

        Public Sub New()
            MyBase.New("PlantillasTratamiento_Lin", ConexionSQL)
        End Sub

        Public Property Id() As Int32
            Get
                ' Id and Linea have no DBNull fallback; only Tratamiento maps a null to "".
                Return Me.Campo("Id")
            End Get
            Set(ByVal Value As Int32)
                Me.Campo("Id") = Value
            End Set
        End Property

        Public Property Linea() As Int32
            Get
                Return Me.Campo("Linea")
            End Get
            Set(ByVal Value As Int32)
                Me.Campo("Linea") = Value
            End Set
        End Property

        Public Property Tratamiento() As String
            Get
                ' A null Tratamiento reads as "", so ObtenerRegistro and callers always get a
                ' string.
                If Not Convert.IsDBNull(Me.Campo("Tratamiento")) Then
                    Return Me.Campo("Tratamiento")
                Else
                    Return ""
                End If
            End Get
            Set(ByVal Value As String)
                Me.Campo("Tratamiento") = Value
            End Set
        End Property

        ''' <summary>
        ''' Shared list query over all lines of every Id, unfiltered and unordered.
        ''' </summary>
        Public Shared Function SQL_Listado() As String
            Dim B As New StringBuilder
            B.Append("Select PlantillasTratamiento_Lin.Id,PlantillasTratamiento_Lin.Linea,PlantillasTratamiento_Lin.Tratamiento From PlantillasTratamiento_Lin")

            Return B.ToString
        End Function

        Public Function ObtenerRegistro() As JR.Registros.PlantillaTratamiento_Lin
            Dim R As JR.Registros.PlantillaTratamiento_Lin
            R.Id = Me.Id
            R.Linea = Me.Linea
            R.Tratamiento = Me.Tratamiento

            Return R
        End Function

        ''' <summary>
        ''' Deletes only the line matching both Id and Linea; dropping the Linea condition would
        ''' remove every line under that Id. Both are integers, so they go in unquoted, e.g. (3, 2)
        ''' appends " Where Id=3 And Linea=2". The remaining lines keep their numbers, since nothing
        ''' here renumbers them.
        ''' </summary>
        Public Sub EliminarLinea(ByVal Id As Int32, ByVal Linea As Int32)
            Dim B As New StringBuilder
            B.Append("Delete from ")
            B.Append(Me.ObtenerNombreTabla)
            B.Append(" Where Id=")
            B.Append(Id.ToString)
            B.Append(" And Linea=")
            B.Append(Linea.ToString)

            Me.EjecutarSQL(B.ToString)
        End Sub

    End Class

End Namespace
