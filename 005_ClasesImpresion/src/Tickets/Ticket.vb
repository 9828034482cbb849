' Prints a sales ticket on roll paper of a given width. Imprimir loads the ticket header, its
' lines and a second line set under the same code, then the company and its ticket print settings
' from the header's company code. It then opens a preview or sends one copy to the printer. The
' PrintPage handler draws through ImprimirCabecera in millimetres and produces a single page.
' After a page drawn for the preview, it rewinds the line records so that a later render walks the
' lines from the first one again.
Imports System.Drawing.Printing
Imports PrintDoc2Pdf
Imports System.Drawing.Text
Imports TablasAPP.JR.Tablas
Imports FormsBase

Namespace Tickets

    Namespace ElreVo

        Partial Public Class Ticket
            Dim Imp As New Printing.PrintDocument
            Dim Vista As PrintPreviewDialog
            ''' <summary>
            ''' Set by Imprimir to tell the page handler whether it is rendering for the preview.
            ''' </summary>
            Dim ImprimiendoVP As Boolean
            'objetos
            Dim EST As New Empresas
            Dim CAB As New Tickets_Cab
            Dim LIN As New Tickets_Lin
            ''' <summary>
            ''' A second reader over the same ticket-line table, loaded with the same ticket code as
            ''' LIN.
            ''' </summary>
            Dim IVAS As New Tickets_Lin
            ''' <summary>
            ''' Company-specific ticket print settings, keyed by the header's company code.
            ''' </summary>
            Dim CONFIG As New Empresas_ConfigImpresionTicket
            Dim Xini As Integer = 0
            Dim Yini As Integer = 0
            Dim PosY As Integer = 0
            'Caracteres
            Dim fGeneralGrande As New Font("MS SANS SERIF", 10, FontStyle.Bold, GraphicsUnit.Point)
            Dim fGeneral As New Font("MS SANS SERIF", 8, FontStyle.Regular, GraphicsUnit.Point)
            Dim fGeneralN As New Font("MS SANS SERIF", 8, FontStyle.Bold, GraphicsUnit.Point)
            Dim fGeneralSub As New Font("MS SANS SERIF", 9, FontStyle.Underline, GraphicsUnit.Point)
            'varible de impresión
            Dim FormatoT As New StringFormat
            Dim TamFuente As SizeF
            Dim RecImp As RectangleF
            Dim Anchoticket As Integer
            Dim ImprimirPDF As pdfPrinter

            Sub New()
                AddHandler Imp.PrintPage, AddressOf ImprimirPagina
                ' The begin, end and page-settings handlers are hooked but have empty bodies, so
                ' they change nothing in the print run.
                AddHandler Imp.BeginPrint, AddressOf PrintDocument1_BeginPrint
                AddHandler Imp.EndPrint, AddressOf PrintDocument1_EndPrint
                AddHandler Imp.QueryPageSettings, AddressOf PrintDocument1_QueryPageSettings
            End Sub

            Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
            End Sub

            Private Sub PrintDocument1_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
            End Sub

            Private Sub PrintDocument1_QueryPageSettings(ByVal sender As Object, ByVal e As System.Drawing.Printing.QueryPageSettingsEventArgs)
            End Sub

            Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
                e.Graphics.PageUnit = GraphicsUnit.Millimeter
                ImprimirCabecera(e.Graphics)
                e.HasMorePages = False
                ' PosY goes back to 0 so the next render starts at the top of the ticket.
                PosY = 0
                ' Rewinding is done only in preview mode, where the same document may be rendered
                ' more than once, for example on screen and then printed from the preview.
                If ImprimiendoVP Then
                    LIN.MoverPrimero()
                End If
            End Sub

            ''' <summary>
            ''' The company and configuration lookups use CAB.Empresa, so the header must be loaded
            ''' first.
            ''' </summary>
            Public Sub Imprimir(Codigo As String, AnchoTicket As Integer, VistaPrevia As Boolean, Optional Impresora As String = "")
                Anchoticket = AnchoTicket
                CAB.BuscarPorCP(Codigo)
                LIN.BuscarPorCP(Codigo)
                IVAS.BuscarPorCP(Codigo)
                EST.BuscarPorCP(CAB.Empresa)
                CONFIG.BuscarPorCP(CAB.Empresa)
                If Impresora.Length > 0 Then
                    Imp.PrinterSettings.PrinterName = Impresora
                End If
                ' Always one copy, whatever the printer default is.
                Imp.PrinterSettings.Copies = 1
                If VistaPrevia Then
                    ImprimiendoVP = True
                    Using VistaoPrevia As New TfrmVistaPrevia(Imp)
                        VistaoPrevia.ShowDialog()
                    End Using
                Else
                    ImprimiendoVP = False
                    Imp.Print()
                End If
            End Sub

        End Class

    End Namespace
End Namespace
