Imports TablasAPP.JR.Tablas
Imports FormsBase

Namespace Justificantes

    Namespace ElreVo

        Partial Public Class JustificanteVisita

            ''' <summary>
            ''' Draws the visit receipt down the roll, Anchoticket millimetres wide: the company,
            ''' the title, the patient, the visit's date and time, the history it belongs to and the
            ''' visit's total, amount paid and amount pending. Labels come from the translator of
            ''' the instance. PosY follows the rows.
            ''' </summary>
            Private Sub ImprimirCabecera(ByVal G As Graphics)
                Dim Ancho As Single = Anchoticket
                Dim Y As Single = ImprimirEmpresa(G, EST, fGeneralGrande, fGeneral, Xini, Yini, Ancho, StringAlignment.Center) + 3
                Y = Linea(G, "Justificante de visita", fGeneralSub, Xini, Y, Ancho, StringAlignment.Center) + 2

                Y = Linea(G, Traductor.ObtenerCadena("Paciente") & ": " & ImpresionClinica.NombrePaciente(CLI), fGeneral, Xini, Y, Ancho, StringAlignment.Near)
                If CLI.DNI.Length > 0 Then Y = Linea(G, Traductor.ObtenerCadena("DNICIF") & ": " & CLI.DNI, fGeneral, Xini, Y, Ancho, StringAlignment.Near)
                Y = Linea(G, Traductor.ObtenerCadena("Fecha") & ": " & VIS.Fecha.ToString(Formato.FechaCorta) & " " & VIS.Fecha.ToString(Formato.HoraCorta), fGeneral, Xini, Y, Ancho, StringAlignment.Near)
                If HIST.Descripcion.Length > 0 Then Y += Parrafo(G, HIST.Descripcion, fGeneral, Xini, Y, Ancho, 1000)
                Y += 2
                G.DrawLine(LineaFina, Xini, Y, Xini + Ancho, Y)
                Y += 1
                Linea(G, Traductor.ObtenerCadena("TOTAL"), fGeneralGrande, Xini, Y, Ancho, StringAlignment.Near)
                Y = Linea(G, VIS.TOTAL.ToString(Formato.Decimales), fGeneralGrande, Xini, Y, Ancho, StringAlignment.Far)
                Linea(G, Traductor.ObtenerCadena("Pagado"), fGeneral, Xini, Y, Ancho, StringAlignment.Near)
                Y = Linea(G, VIS.Pagado.ToString(Formato.Decimales), fGeneral, Xini, Y, Ancho, StringAlignment.Far)
                Linea(G, Traductor.ObtenerCadena("Pendiente"), fGeneral, Xini, Y, Ancho, StringAlignment.Near)
                Y = Linea(G, (VIS.TOTAL - VIS.Pagado).ToString(Formato.Decimales), fGeneral, Xini, Y, Ancho, StringAlignment.Far)
                PosY = CInt(Math.Ceiling(Y))
            End Sub

        End Class

    End Namespace

End Namespace
