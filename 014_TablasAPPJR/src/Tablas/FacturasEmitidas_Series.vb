' Maps FacturasEmitidas_Series, a series code with its description and a retention flag, onto
' properties over the inherited campo values. It also supplies a fixed listing query that returns
' only the code and the description.
Imports ElreVo.BD

Imports System.Data.SqlClient

Namespace Tablas
Public Class FacturasEmitidas_Series
    Inherits TablaBD_SQL


    Public Sub New()
        MyBase.New("FacturasEmitidas_Series", ConexionSQL)

    End Sub

    Public Property Serie() As String
        Get
            Return campo("Serie")
        End Get
        Set(ByVal Value As String)
            campo("Serie") = Value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return campo("Descripcion")
        End Get
        Set(ByVal Value As String)
            campo("Descripcion") = Value
        End Set
    End Property

    Public Property AplicarRetencion() As Boolean
        Get
            ' AndAlso stops before the Boolean conversion when the column is DBNull, so a null
            ' flag reads as False.
            Return (Not IsDBNull(campo("AplicarRetencion")) AndAlso campo("AplicarRetencion"))
        End Get
        Set(ByVal Value As Boolean)
            campo("AplicarRetencion") = Value
        End Set
    End Property


    '' Select para RECORD REAL
    Public Shared Function SQL_Listado() As String
        Dim sql As String = "Select FacturasEmitidas_Series.Serie,FacturasEmitidas_Series.Descripcion From FacturasEmitidas_Series"
        Return sql
    End Function


End Class
End Namespace
