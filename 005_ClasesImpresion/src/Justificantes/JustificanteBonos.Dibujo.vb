Imports TablasAPP.JR.Tablas
Imports FormsBase

Namespace Justificantes

    Namespace ElreVo

        Partial Public Class JustificanteBono

            ''' <summary>
            ''' Draws the voucher receipt down the roll, Anchoticket millimetres wide: the company,
            ''' the title, the patient, the voucher with its sessions used and left, its expiry when
            ''' it expires, and its price, amount paid and amount pending. Labels come from the
            ''' translator of the instance. PosY follows the rows.
            ''' </summary>
            Private Sub ImprimirCabecera(ByVal G As Graphics)
                Dim Ancho As Single = Anchoticket
                Dim Y As Single = ImprimirEmpresa(G, EST, fGeneralGrande, fGeneral, Xini, Yini, Ancho, StringAlignment.Center) + 3
                Y = Linea(G, Traductor.ObtenerCadena("_JustificanteBono"), fGeneralSub, Xini, Y, Ancho, StringAlignment.Center) + 2

                Y = Linea(G, Traductor.ObtenerCadena("Fecha") & ": " & BONOS.Fecha.ToString(Formato.FechaCorta), fGeneral, Xini, Y, Ancho, StringAlignment.Near)
                Y = Linea(G, Traductor.ObtenerCadena("Paciente") & ": " & ImpresionClinica.NombrePaciente(CLI), fGeneralN, Xini, Y, Ancho, StringAlignment.Near)
                If CLI.DNI.Length > 0 Then Y = Linea(G, Traductor.ObtenerCadena("DNICIF") & ": " & CLI.DNI, fGeneral, Xini, Y, Ancho, StringAlignment.Near)
                Y += 2
                Y = Linea(G, "Bono Nº " & BONOS.CodBono & "  " & BONOS.Descripcion, fGeneralN, Xini, Y, Ancho, StringAlignment.Near)
                ' Sessions left are those of the voucher minus those used: 10 - 3 prints 7.
                Y = Linea(G, Traductor.ObtenerCadena("NumSesiones") & ": " & BONOS.NumeroSesiones.ToString(Formato.Enteros), fGeneral, Xini, Y, Ancho, StringAlignment.Near)
                Y = Linea(G, "Usadas: " & BONOS.SesionesUsadas.ToString(Formato.Enteros) & "   Restantes: " & (BONOS.NumeroSesiones - BONOS.SesionesUsadas).ToString(Formato.Enteros), fGeneral, Xini, Y, Ancho, StringAlignment.Near)
                If BONOS.Caduca Then Y = Linea(G, Traductor.ObtenerCadena("FechaCaducidad") & ": " & BONOS.FechaCaducidad.ToString(Formato.FechaCorta), fGeneral, Xini, Y, Ancho, StringAlignment.Near)
                Y += 2
                G.DrawLine(LineaFina, Xini, Y, Xini + Ancho, Y)
                Y += 1
                Linea(G, Traductor.ObtenerCadena("TOTAL"), fGeneralGrande, Xini, Y, Ancho, StringAlignment.Near)
                Y = Linea(G, BONOS.Precio.ToString(Formato.Decimales), fGeneralGrande, Xini, Y, Ancho, StringAlignment.Far)
                Linea(G, Traductor.ObtenerCadena("Pagado"), fGeneral, Xini, Y, Ancho, StringAlignment.Near)
                Y = Linea(G, BONOS.Pagado.ToString(Formato.Decimales), fGeneral, Xini, Y, Ancho, StringAlignment.Far)
                Linea(G, Traductor.ObtenerCadena("Pendiente"), fGeneral, Xini, Y, Ancho, StringAlignment.Near)
                Y = Linea(G, (BONOS.Precio - BONOS.Pagado).ToString(Formato.Decimales), fGeneral, Xini, Y, Ancho, StringAlignment.Far)
                PosY = CInt(Math.Ceiling(Y))
            End Sub

        End Class

    End Namespace

End Namespace
