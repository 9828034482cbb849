' Prints a receipt for a visit on ticket paper of a given width. Imprimir follows a chain of
' lookups: the visit by its code, its history record through CodHistorial, the patient through the
' history's CodPaciente, and the company from the visit. This order is required because each
' lookup reads a key from the record loaded before it. The PrintPage handler draws the header in
' millimetres and resets PosY for the next render.
Imports TablasAPP.JR.Tablas
Imports System.Drawing.Printing
Imports PrintDoc2Pdf
Imports System.Drawing.Text
Imports FormsBase
Imports Idiomas

Namespace Justificantes

    Namespace ElreVo

        Partial Public Class JustificanteVisita
            Dim Imp As New Printing.PrintDocument
            Dim Vista As PrintPreviewDialog
            Dim EST As New Empresas
            Dim CLI As New Clientes
            Dim CLIAUX As New Clientes
            Dim VIS As New Visitas
            Dim VISLIN As New Visitas_Lin
            Dim VISCOB As New Visitas_Cobros
            Dim HIST As New Historiales
            Dim Xini As Integer = 0
            Dim Yini As Integer = 0
            Dim PosY As Integer = 0
            'Caracteres
            Dim fGeneralGrande As New Font("Courier New", 12, FontStyle.Bold, GraphicsUnit.Point)
            Dim fGeneral As New Font("Courier New", 9, FontStyle.Regular, GraphicsUnit.Point)
            Dim fGeneralSub As New Font("Courier New", 9, FontStyle.Underline, GraphicsUnit.Point)
            'varible de impresión
            Dim FormatoT As New StringFormat
            Dim TamFuente As SizeF
            Dim RecImp As RectangleF
            Dim Anchoticket As Integer
            Dim Traductor As Formularios

            ''' <summary>
            ''' The translator is built for the given language and used for the receipt's texts.
            ''' </summary>
            Sub New(Idioma As String)
                AddHandler Imp.PrintPage, AddressOf ImprimirPagina
                Traductor = New Formularios(Idioma)


            End Sub

            Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
                e.Graphics.PageUnit = GraphicsUnit.Millimeter
                Call ImprimirCabecera(e.Graphics)
                e.HasMorePages = False
                ' Clearing PosY after the page lets a preview repaint or a later print start from
                ' the top.
                PosY = 0
            End Sub

            ''' <summary>
            ''' An empty printer name keeps the current printer, and the copy count is forced to 1.
            ''' </summary>
            Public Sub Imprimir(Codigo As Integer, AnchoTicket As Integer, VistaPrevia As Boolean, Impresora As String)
                If Impresora.Length > 0 Then
                    Imp.PrinterSettings.PrinterName = Impresora
                End If
                Imp.PrinterSettings.Copies = 1
                Anchoticket = AnchoTicket
                ' Visit first, then its history, then the patient; the company comes from the
                ' visit.
                VIS.BuscarPorCP(Codigo)
                HIST.BuscarPorCP(VIS.CodHistorial)
                CLI.BuscarPorCP(HIST.CodPaciente)
                EST.BuscarPorCP(VIS.CodEmpresa)
                If VistaPrevia Then
                    ' Using disposes the preview form once it closes.
                    Using VistaPrev As New TfrmVistaPrevia(Imp)
                        VistaPrev.ShowDialog()
                    End Using
                Else
                    Imp.Print()
                End If
            End Sub

        End Class

    End Namespace

End Namespace
