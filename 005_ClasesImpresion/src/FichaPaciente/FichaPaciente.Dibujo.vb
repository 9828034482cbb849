Imports TablasAPP.JR.Tablas
Imports FormsBase

Namespace FichaPaciente

    Namespace ElreVo

        Partial Public Class FichaPaciente

            ''' <summary>
            ''' Draws the one-page patient sheet: the template's logo and company block above
            ''' YIni, the title, the patient's data in two columns (PosX1, PosX2) from YIni, the
            ''' company's data-protection text across Ancho, and the patient's stored signature.
            ''' </summary>
            Private Sub ImprimirCabecera(ByVal G As Graphics)
                ImprimirCabeceraPlantilla(G, Plantilla, EMP, Logotipo(GRAFICOS, ArchivoLogo, Plantilla.FondoFactura))
                Linea(G, "Ficha del paciente", FuenteTitulos, PosX1, YIni - 12, Ancho, StringAlignment.Center)
                G.DrawLine(ImpresionClinica.LineaFina, PosX1, YIni - 3, PosX1 + Ancho, YIni - 3)

                ' The province comes from the town's CodProvincia, so the town lookup comes first.
                Dim Poblacion As String = ""
                Dim Provincia As String = ""
                If POB.BuscarPorCP(PACI.Poblacion) Then
                    Poblacion = POB.Poblacion
                    If PROV.BuscarPorCP(POB.CodProvincia) Then Provincia = PROV.Descripcion
                End If
                Dim Nacimiento As String = ""
                If PACI.HayFechaNacimiento Then Nacimiento = PACI.FechaNacimiento.ToString(Formato.FechaCorta)

                Dato(G, "Código:", PACI.CodCliente, PosX1)
                Dato(G, "DNI:", PACI.DNI, PosX2)
                PosY += CInt(Math.Ceiling(FuenteTextos.GetHeight(G)))
                Dato(G, "Nombre:", ImpresionClinica.NombrePaciente(PACI), PosX1)
                PosY += CInt(Math.Ceiling(FuenteTextos.GetHeight(G)))
                Dato(G, "Dirección:", PACI.Direccion, PosX1)
                PosY += CInt(Math.Ceiling(FuenteTextos.GetHeight(G)))
                Dato(G, "Población:", (PACI.CodigoPostal & " " & Poblacion).Trim, PosX1)
                Dato(G, "Provincia:", Provincia, PosX2)
                PosY += CInt(Math.Ceiling(FuenteTextos.GetHeight(G)))
                Dato(G, "Teléfono:", PACI.TelefonoFijo, PosX1)
                Dato(G, "Móvil:", PACI.TelefonoMovil, PosX2)
                PosY += CInt(Math.Ceiling(FuenteTextos.GetHeight(G)))
                Dato(G, "E-mail:", PACI.EMail, PosX1)
                Dato(G, "Nacimiento:", Nacimiento, PosX2)
                PosY += CInt(Math.Ceiling(FuenteTextos.GetHeight(G))) + 6

                'Texto de la LOPD
                PosY += CInt(Math.Ceiling(Parrafo(G, EMP.TextoLOPD, FuenteLOPD, PosX1, PosY, Ancho, 270 - PosY))) + 6

                'Firma del paciente
                Linea(G, "Firma del paciente:", FuenteTextosN, PosX1, PosY, Ancho, StringAlignment.Near)
                Linea(G, "Fecha: " & Today.ToString(Formato.FechaCorta), FuenteTextos, PosX2, PosY, Ancho / 2, StringAlignment.Near)
                PosY += CInt(Math.Ceiling(FuenteTextosN.GetHeight(G)))
                ImpresionClinica.ImprimirImagen(G, PACI.ImagenFirmaLOPD, PosX1, PosY, 60, 25)
                Linea(G, "Fdo.: " & ImpresionClinica.NombrePaciente(PACI), FuenteTextos, PosX1, PosY + 26, Ancho, StringAlignment.Near)
            End Sub

            ''' <summary>One labelled field at the column X on the row PosY: the label in bold, the value 30 mm on.</summary>
            Private Sub Dato(ByVal G As Graphics, ByVal Etiqueta As String, ByVal Valor As String, ByVal X As Integer)
                G.DrawString(Etiqueta, FuenteTextosN, Brushes.Black, X, PosY)
                G.DrawString(Valor, FuenteTextos, Brushes.Black, X + 30, PosY)
            End Sub

        End Class

    End Namespace

End Namespace
