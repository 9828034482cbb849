' Prints a receipt for a voucher (bono) on ticket paper of a given width. Imprimir loads the
' voucher by its code, then the patient and company from the codes held in that voucher, so the
' voucher lookup must come first. It then previews or prints one copy. The PrintPage handler draws
' the header on a millimetre-based page and afterwards resets PosY, so each new render starts
' again at the top.
Imports TablasAPP.JR.Tablas
Imports System.Drawing.Printing
Imports PrintDoc2Pdf
Imports System.Drawing.Text
Imports FormsBase
Imports Idiomas

Namespace Justificantes


    Namespace ElreVo

        Partial Public Class JustificanteBono
            Dim Imp As New Printing.PrintDocument
            Dim Vista As PrintPreviewDialog
            Dim EST As New Empresas
            Dim CLI As New Clientes
            Dim CLIAUX As New Clientes
            Dim BONOS As New Bonos
            Dim BONOSCOB As New Bonos_Cobros
            Dim BONOSUSOS As New Bonos_Usos
            Dim Xini As Integer = 0
            Dim Yini As Integer = 0
            Dim PosY As Integer = 0
            'Caracteres
            Dim fGeneralGrande As New Font("MS SANS SERIF", 10, FontStyle.Bold, GraphicsUnit.Point)
            Dim fGeneral As New Font("MS SANS SERIF", 9, FontStyle.Regular, GraphicsUnit.Point)
            Dim fGeneralN As New Font("MS SANS SERIF", 9, FontStyle.Bold, GraphicsUnit.Point)
            Dim fGeneralSub As New Font("MS SANS SERIF", 9, FontStyle.Underline, GraphicsUnit.Point)
            'varible de impresión
            Dim FormatoT As New StringFormat
            Dim TamFuente As SizeF
            Dim RecImp As RectangleF
            Dim Anchoticket As Integer
            Dim Traductor As Formularios

            ''' <summary>
            ''' The translator is built for the given language code and used for the receipt's
            ''' texts.
            ''' </summary>
            Sub New(Idioma As String)
                AddHandler Imp.PrintPage, AddressOf ImprimirPagina
                Traductor = New Formularios(Idioma)


            End Sub

            Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
                e.Graphics.PageUnit = GraphicsUnit.Millimeter
                Call ImprimirCabecera(e.Graphics)
                e.HasMorePages = False
                ' Reset after drawing, so a second render of the same document, as in the preview,
                ' starts at 0.
                PosY = 0
            End Sub

            ''' <summary>
            ''' AnchoTicket is kept in a field for the drawing code; the patient and company lookups
            ''' depend on BONOS having been loaded just before.
            ''' </summary>
            Public Sub Imprimir(Codigo As Integer, AnchoTicket As Integer, VP As Boolean, Optional Impresora As String = "")
                Anchoticket = AnchoTicket
                BONOS.BuscarPorCP(Codigo)
                CLI.BuscarPorCP(BONOS.CodPaciente)
                EST.BuscarPorCP(BONOS.CodEmpresa)
                If Impresora.Length > 0 Then
                    Imp.PrinterSettings.PrinterName = Impresora
                End If
                ' Always one copy, whatever the printer default is.
                Imp.PrinterSettings.Copies = 1
                If VP Then
                    ' Using disposes the preview form once it closes.
                    Using VistaPrevia As New TfrmVistaPrevia(Imp)
                        VistaPrevia.ShowDialog()
                    End Using
                Else
                    Imp.Print()
                End If
            End Sub

        End Class

    End Namespace

End Namespace
