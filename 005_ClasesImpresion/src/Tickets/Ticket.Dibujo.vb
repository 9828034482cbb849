Imports TablasAPP.JR.Tablas
Imports FormsBase

Namespace Tickets

    Namespace ElreVo

        Partial Public Class Ticket

            ''' <summary>
            ''' Draws the whole ticket down the roll, Anchoticket millimetres wide, with the
            ''' company's ticket settings (CONFIG): logo, company block, ticket number and date,
            ''' one row per printed line, the total, the VAT breakdown, a barcode of the ticket code
            ''' and the two footer texts. PosY follows the rows.
            ''' </summary>
            Private Sub ImprimirCabecera(ByVal G As Graphics)
                Dim Ancho As Single = Anchoticket
                Dim Y As Single = Yini
                If CONFIG.LogoTipo_Imprimir AndAlso CONFIG.DatosLogotipo IsNot Nothing Then
                    G.DrawImage(CONFIG.DatosLogotipo, Xini + CONFIG.LogoTipo_XY.X, Yini + CONFIG.LogoTipo_XY.Y, CONFIG.LogoTipo_AA.Width, CONFIG.LogoTipo_AA.Height)
                    Y = Yini + CONFIG.LogoTipo_XY.Y + CONFIG.LogoTipo_AA.Height + 1
                End If
                Y = ImprimirEmpresa(G, EST, CONFIG.NombreComercial_Fuente, CONFIG.DatosEmpresa_Fuente, Xini, Y, Ancho, StringAlignment.Center) + 2

                'Datos del ticket
                Dim FuenteDatos As Font = CONFIG.DatosTicket_Fuente
                Linea(G, "Ticket Nº " & CAB.Numero, FuenteDatos, Xini, Y, Ancho, StringAlignment.Near)
                Y = Linea(G, CAB.Fecha.ToString(Formato.FechaCorta) & " " & CAB.Fecha.ToString(Formato.HoraCorta), FuenteDatos, Xini, Y, Ancho, StringAlignment.Far)
                If CONFIG.ImprimirTerminal Then Y = Linea(G, "Terminal: " & CAB.Terminal, FuenteDatos, Xini, Y, Ancho, StringAlignment.Near)
                If CONFIG.ImprimirEmpleado Then Y = Linea(G, "Le atendió: " & CAB.RealizadoPor, FuenteDatos, Xini, Y, Ancho, StringAlignment.Near)

                'Lineas: cantidad a la izquierda, importe a la derecha y la descripción entre ambos
                Y += 1
                G.DrawLine(LineaFina, Xini, Y, Xini + Ancho, Y)
                Y += 1
                Linea(G, "Cant", fGeneralN, Xini, Y, 8, StringAlignment.Far)
                Linea(G, "Descripción", fGeneralN, Xini + 10, Y, Ancho, StringAlignment.Near)
                Y = Linea(G, "Importe", fGeneralN, Xini, Y, Ancho, StringAlignment.Far)
                Dim FuenteLin As Font = CONFIG.Lineas_Fuente
                Dim AltoFila As Single = FuenteLin.GetHeight(G)
                While Not LIN.EOF
                    ' Lines with Imprimir off are left out; without ImprimirPrecios the amount
                    ' column stays blank.
                    If LIN.Imprimir Then
                        If LIN.Cantidad <> 0 Then Linea(G, LIN.Cantidad.ToString(Formato.Enteros), FuenteLin, Xini, Y, 8, StringAlignment.Far)
                        If LIN.ImprimirPrecios Then Linea(G, LIN.TOTAL.ToString(Formato.Decimales), FuenteLin, Xini, Y, Ancho, StringAlignment.Far)
                        Y += Math.Max(AltoFila, Parrafo(G, LIN.Descripcion, FuenteLin, Xini + 10, Y, Ancho - 28, 1000))
                        If LIN.NumeroSerie.Length > 0 Then Y = Linea(G, "Nº Serie: " & LIN.NumeroSerie, FuenteLin, Xini + 10, Y, Ancho, StringAlignment.Near)
                    End If
                    LIN.MoverSiguiente()
                End While

                'Total
                Y += 1
                G.DrawLine(LineaFina, Xini, Y, Xini + Ancho, Y)
                Y += 1
                Linea(G, "TOTAL EUR", fGeneralGrande, Xini, Y, Ancho, StringAlignment.Near)
                Y = Linea(G, CAB.TOTAL.ToString(Formato.Decimales), fGeneralGrande, Xini, Y, Ancho, StringAlignment.Far) + 1

                'Desglose de IVA: IVAS is the second line object, so LIN keeps its own cursor.
                If CONFIG.ImprimirDesgloseIVA AndAlso IVAS.CalcularIVASBASES(CAB.CodTicket) Then
                    Y = Linea(G, "Desglose de I.V.A.", fGeneralSub, Xini, Y, Ancho, StringAlignment.Near)
                    Linea(G, "Base", fGeneral, Xini, Y, Ancho * 0.4F, StringAlignment.Far)
                    Linea(G, "% IVA", fGeneral, Xini, Y, Ancho * 0.6F, StringAlignment.Far)
                    Y = Linea(G, "Cuota", fGeneral, Xini, Y, Ancho, StringAlignment.Far)
                    While Not IVAS.EOF
                        Linea(G, CDec(IVAS.CampoPorNombre("BaseImponible")).ToString(Formato.Decimales), fGeneral, Xini, Y, Ancho * 0.4F, StringAlignment.Far)
                        Linea(G, CDec(IVAS.CampoPorNombre("TipoIVA")).ToString("#,0.0"), fGeneral, Xini, Y, Ancho * 0.6F, StringAlignment.Far)
                        Y = Linea(G, CDec(IVAS.CampoPorNombre("CuotaIVA")).ToString(Formato.Decimales), fGeneral, Xini, Y, Ancho, StringAlignment.Far)
                        IVAS.MoverSiguiente()
                    End While
                    Y += 1
                End If

                If CAB.Observaciones.Length > 0 Then Y += Parrafo(G, CAB.Observaciones, fGeneral, Xini, Y, Ancho, 1000) + 1

                'Código de barras del ticket, 8 mm de alto a lo ancho del rollo
                If CONFIG.ImprimirCB Then
                    Dim CodigoBarras As New C1.Win.C1BarCode.C1BarCode
                    CodigoBarras.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Code128
                    CodigoBarras.ShowText = False
                    CodigoBarras.Text = CAB.CodTicket
                    G.DrawImage(CodigoBarras.Image, Xini + Ancho * 0.1F, Y, Ancho * 0.8F, 8)
                    Y += 9
                End If

                'Pie
                Dim FuentePie As Font = CONFIG.DatosTextoPie_Fuente
                If CONFIG.TextoPie1.Length > 0 Then Y = Linea(G, CONFIG.TextoPie1, FuentePie, Xini, Y, Ancho, StringAlignment.Center)
                If CONFIG.TextoPie2.Length > 0 Then Y = Linea(G, CONFIG.TextoPie2, FuentePie, Xini, Y, Ancho, StringAlignment.Center)
                PosY = CInt(Math.Ceiling(Y))
            End Sub

        End Class

    End Namespace
End Namespace
