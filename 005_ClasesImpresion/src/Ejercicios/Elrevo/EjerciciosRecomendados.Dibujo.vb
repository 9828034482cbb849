Option Strict On
Option Explicit On
Namespace Ejercicios.Elrevo
Partial Public Class EjerciciosRecomendados

    Private ReadOnly FuenteTitulo As New Font("Microsoft Sans Serif", 11, FontStyle.Bold, GraphicsUnit.Point)

    ''' <summary>
    ''' Top of every page, above the first row at 60 mm: logo, company, the title and the patient
    ''' and date of the visit the exercises were recommended in.
    ''' </summary>
    Private Sub ImprimirCabecera(ByVal G As Graphics)
        If Me.Fuente Is Nothing Then Me.Fuente = New Font("Microsoft Sans Serif", 9, FontStyle.Regular, GraphicsUnit.Point)
        ImprimirCabeceraEjercicios(G, Logotipo(Me.GRAFICOS, Me.ArchivoLogo, Nothing), Me.EMP, Me.Traductor.ObtenerCadena("EjerciciosRecomendados"), Me.FuenteTitulo, Me.Fuente)
        Linea(G, Me.Traductor.ObtenerCadena("Paciente") & ": " & NombrePaciente(Me.PACI), Me.FuenteTitulo, PosX1, 50, Ancho, StringAlignment.Near)
        Linea(G, Me.Traductor.ObtenerCadena("Fecha") & ": " & Me.VISI.Fecha.ToString(FormsBase.Formato.FechaCorta), Me.Fuente, PosX1, 50, Ancho, StringAlignment.Far)
    End Sub

    ''' <summary>The current recommended exercise of REC in the column at X, on the row at PosY.</summary>
    Private Sub ImprimirFila(ByVal G As Graphics, ByVal X As Integer)
        ImprimirEjercicio(G, Me.EJER, Me.IMAGENES, Me.REC.Ejercicio, Me.REC.Descripcion, X, PosY, Me.FuenteTitulo, Me.Fuente)
    End Sub

    ''' <summary>Foot of the last page: the company's address and telephone.</summary>
    Private Sub ImprimirPie(ByVal G As Graphics)
        ImprimirPieEmpresa(G, Me.EMP, Me.Fuente)
    End Sub

End Class
End Namespace
