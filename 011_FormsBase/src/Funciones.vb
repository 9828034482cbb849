' Shared helpers for a WinForms front end that build grid columns from TCAMPO field descriptors,
' fill combo boxes and menus from table cursors and the printer list, and provide small date,
' text, WMI, screen capture and e-mail checks. Each combo filler follows one cursor pattern:
' select or search, then add ObtenerRegistro while EOF is false, advancing with MoverSiguiente.
' Nothing is cleared first, so calling a filler twice on the same control lists every entry twice.
' The two FlexGrid column builders produce the same layout, with fixed column 0 and fields from
' column 1, which InicializarLineaRejilla and Rejillas rely on when they start their loops at 1.
Imports System.Text.RegularExpressions
Imports ElreVo.BD
Imports System.Drawing.Printing
Imports System.Management
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports GallaLor

Public Class Funciones


    ''' <summary>
    ''' Rebuilds every column: setting Cols to 0 drops the old ones, then a 20-pixel fixed column
    ''' "Fija" is added, then one column per field in array order, so field k ends up at column k+1.
    ''' Format and alignment are chosen from the field type. Strings, dates and unmatched types get
    ''' alignment code 1, and integer and decimal types get code 7. The header alignment is then
    ''' copied from the cell alignment.
    ''' </summary>
    Overloads Shared Sub PonerColumnasRejilla(ByRef Campos() As ElreVo.BD.TCAMPO, ByRef Rejilla As C1FlexGridClassic, Optional ByVal PermitirOrden As Boolean = True)
        Rejilla.Cols = 0
        Rejilla.ColumnCollection.Add()
        Rejilla.ColumnCollection.Item(Rejilla.Cols - 1).Name = "Fija"
        Rejilla.ColumnCollection.Item(Rejilla.Cols - 1).Width = 20
        Rejilla.ColumnCollection.Item(Rejilla.Cols - 1).AllowResizing = False
        Rejilla.FixedCols = 1
        For Each col As TCAMPO In Campos
            Rejilla.ColumnCollection.Add()
            Rejilla.ColumnCollection.Item(Rejilla.Cols - 1).Name = col.Nombre
            Rejilla.ColumnCollection.Item(Rejilla.Cols - 1).Caption = col.Titulo
            Rejilla.ColumnCollection.Item(Rejilla.Cols - 1).DataType = col.Tipo
            Rejilla.ColumnCollection.Item(Rejilla.Cols - 1).AllowSorting = False
            Rejilla.ColumnCollection.Item(Rejilla.Cols - 1).AllowSorting = PermitirOrden
            ' Types are matched by their full names as strings. For example, a Decimal field gives
            ' "System.Decimal", which hits the Double/Decimal case, so 1234.5 shows with two
            ' decimals and a group separator in the current culture. Long, Single or Boolean
            ' fields fall to Case Else and get no format.
            Select Case col.Tipo.ToString
                Case GetType(String).ToString
                    Rejilla.ColumnCollection.Item(Rejilla.Cols - 1).Format = ""
                    Rejilla.ColumnCollection.Item(Rejilla.Cols - 1).TextAlign = 1
                Case GetType(Integer).ToString
                    Rejilla.ColumnCollection.Item(Rejilla.Cols - 1).Format = "#,0"
                    Rejilla.ColumnCollection.Item(Rejilla.Cols - 1).TextAlign = 7
                Case GetType(Double).ToString, GetType(Decimal).ToString
                    Rejilla.ColumnCollection.Item(Rejilla.Cols - 1).Format = "#,0.00"
                    Rejilla.ColumnCollection.Item(Rejilla.Cols - 1).TextAlign = 7
                Case GetType(System.DateTime).ToString
                    ' The "Hora" check is case-sensitive and prefix-only, so a DateTime field
                    ' named "HoraEntrada" shows hours and minutes, while one named "horaEntrada"
                    ' shows as a date.
                    If col.Nombre.StartsWith("Hora") Then
                        Rejilla.ColumnCollection.Item(Rejilla.Cols - 1).Format = "HH:mm"
                    Else
                        Rejilla.ColumnCollection.Item(Rejilla.Cols - 1).Format = "dd/MM/yyyy"
                    End If
                    Rejilla.ColumnCollection.Item(Rejilla.Cols - 1).TextAlign = 1
                Case Else
                    Rejilla.ColumnCollection.Item(Rejilla.Cols - 1).Format = ""
                    Rejilla.ColumnCollection.Item(Rejilla.Cols - 1).TextAlign = 1
            End Select
            Rejilla.ColumnCollection.Item(Rejilla.Cols - 1).TextAlignFixed = Rejilla.ColumnCollection.Item(Rejilla.Cols - 1).TextAlign
        Next
    End Sub

    ''' <summary>
    ''' Same column layout as the classic overload, using the newer Cols API. Grids built by either
    ''' overload keep the same field-to-column indexes.
    ''' </summary>
    Overloads Shared Sub PonerColumnasRejilla(ByRef Campos() As ElreVo.BD.TCAMPO, ByRef Rejilla As C1.Win.C1FlexGrid.C1FlexGrid, Optional ByVal PermitirOrden As Boolean = True)
        Rejilla.Cols.Count = 0
        Rejilla.Cols.Add()
        Rejilla.Cols.Item(Rejilla.Cols.Count - 1).Name = "Fija"
        Rejilla.Cols.Item(Rejilla.Cols.Count - 1).Width = 20
        Rejilla.Cols.Item(Rejilla.Cols.Count - 1).AllowResizing = False
        Rejilla.Cols.Fixed = 1
        For Each col As TCAMPO In Campos
            Rejilla.Cols.Add()
            Rejilla.Cols.Item(Rejilla.Cols.Count - 1).Name = col.Nombre
            Rejilla.Cols.Item(Rejilla.Cols.Count - 1).Caption = col.Titulo
            Rejilla.Cols.Item(Rejilla.Cols.Count - 1).DataType = col.Tipo
            Rejilla.Cols.Item(Rejilla.Cols.Count - 1).AllowSorting = False
            Rejilla.Cols.Item(Rejilla.Cols.Count - 1).AllowSorting = PermitirOrden
            Select Case col.Tipo.ToString
                Case GetType(String).ToString
                    Rejilla.Cols.Item(Rejilla.Cols.Count - 1).Format = ""
                    Rejilla.Cols.Item(Rejilla.Cols.Count - 1).TextAlign = 1
                Case GetType(Integer).ToString
                    Rejilla.Cols.Item(Rejilla.Cols.Count - 1).Format = "#,0"
                    Rejilla.Cols.Item(Rejilla.Cols.Count - 1).TextAlign = 7
                Case GetType(Double).ToString, GetType(Decimal).ToString
                    Rejilla.Cols.Item(Rejilla.Cols.Count - 1).Format = "#,0.00"
                    Rejilla.Cols.Item(Rejilla.Cols.Count - 1).TextAlign = 7
                Case GetType(System.DateTime).ToString
                    If col.Nombre.StartsWith("Hora") Then
                        Rejilla.Cols.Item(Rejilla.Cols.Count - 1).Format = "HH:mm"
                    Else
                        Rejilla.Cols.Item(Rejilla.Cols.Count - 1).Format = "dd/MM/yyyy"
                    End If
                    Rejilla.Cols.Item(Rejilla.Cols.Count - 1).TextAlign = 1
                Case Else
                    Rejilla.Cols.Item(Rejilla.Cols.Count - 1).Format = ""
                    Rejilla.Cols.Item(Rejilla.Cols.Count - 1).TextAlign = 1
            End Select
            Rejilla.Cols.Item(Rejilla.Cols.Count - 1).TextAlignFixed = Rejilla.Cols.Item(Rejilla.Cols.Count - 1).TextAlign
        Next
    End Sub

    ''' <summary>
    ''' DataGridViewX has no fixed column here, so field k lands at column k, one lower than in the
    ''' FlexGrid overloads. Only the name, header, value type and sort mode are set; there is no
    ''' format or alignment.
    ''' </summary>
    Overloads Shared Sub PonerColumnasRejilla(ByRef Campos() As ElreVo.BD.TCAMPO, ByRef Rejilla As DevComponents.DotNetBar.Controls.DataGridViewX, Optional ByVal PermitirOrden As Boolean = True)
        Rejilla.Columns.Clear()
        For Each col As TCAMPO In Campos
            Rejilla.Columns.Add(col.Nombre, col.Titulo)
            Rejilla.Columns.Item(Rejilla.Columns.Count - 1).ValueType = col.Tipo
            If PermitirOrden Then
                Rejilla.Columns.Item(Rejilla.Columns.Count - 1).SortMode = DataGridViewColumnSortMode.Automatic
            Else
                Rejilla.Columns.Item(Rejilla.Columns.Count - 1).SortMode = DataGridViewColumnSortMode.NotSortable
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fields are appended after any items already in the combo. Index 0 therefore selects whatever
    ''' was first in the list, which is not necessarily the first field.
    ''' </summary>
    Shared Sub CamposEnCombo(ByRef campos() As ElreVo.BD.TCAMPO, ByRef Combo As ComboBoxFoco2)
        For Each col As TCAMPO In campos
            Combo.Items.Add(col)
        Next
        Combo.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Only direct children of the panel are visited, so labels inside nested containers keep their
    ''' text. The implicit conversion to Label throws for any other control type, and the empty
    ''' Catch skips that control, so only labels are blanked.
    ''' </summary>
    Shared Sub LimparGroupPanel(ByRef GP As DevComponents.DotNetBar.Controls.GroupPanel)
        For Each etiq As Windows.Forms.Control In GP.Controls
            Try
                Dim l As Label
                l = etiq
                l.Text = ""
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' The result takes the day from Fecha and the hour, minute and second from Hora; milliseconds
    ''' are dropped. For example, Hora at 14:30:15.250 yields Fecha's day at 14:30:15.
    ''' </summary>
    Shared Function ComponerFecha(ByVal Fecha As Date, ByVal Hora As Date) As DateTime
        Dim fechaHora As Date
        fechaHora = New Date(Fecha.Year, Fecha.Month, Fecha.Day, Hora.Hour, Hora.Minute, Hora.Second)
        Return fechaHora
    End Function

    ''' <summary>
    ''' Queries WMI for the logical disk whose Caption equals the given drive, such as "C:", and
    ''' returns the first match's volume serial. An unmatched drive or Nothing returns "".
    ''' Backslashes and single quotes are escaped so the value stays inside the quoted WQL literal.
    ''' </summary>
    Shared Function LeerNumeroSerieUnidad(ByVal Unidad As String) As String
        Dim UnidadSegura As String = If(Unidad, "").Replace("\", "\\").Replace("'", "\'")
        Dim query As New ManagementObjectSearcher("Select * from Win32_LogicalDisk Where Caption='" & UnidadSegura & "'")
        For Each data As ManagementObject In query.Get()
            Dim NumSerie As String = data("VolumeSerialNumber").ToString
            Return NumSerie
        Next

        Return ""
    End Function


    ''' <summary>
    ''' Every writable public property of src's runtime type is read from src and assigned to tgt,
    ''' in the order GetProperties reports. That order is not guaranteed, so properties whose
    ''' setters depend on each other may be applied in any sequence.
    ''' </summary>
    Shared Sub Clonar(src As C1FlexGrid, tgt As C1FlexGrid)
        ' first get array of properties
        Dim props() As System.Reflection.PropertyInfo = src.[GetType]().GetProperties()

        ' now set each property for target
        For Each prop As System.Reflection.PropertyInfo In props

            ' we can't set a read-only property
            If prop.CanWrite Then
                prop.SetValue(tgt, prop.GetValue(src, Nothing), Nothing)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The loop starts at 1 to skip the fixed column. Numeric columns get 0, string columns "",
    ''' date columns the current date and time, and Boolean columns False. Columns of any other type
    ''' keep their value. Linea must be an existing row index.
    ''' </summary>
    Shared Sub InicializarLineaRejilla(ByRef Rejilla As C1FlexGrid, ByVal Linea As Integer)
        For i As Integer = 1 To Rejilla.Cols.Count - 1
            Select Case Rejilla.Cols.Item(i).DataType.ToString
                Case GetType(Decimal).ToString, GetType(Double).ToString, GetType(Integer).ToString
                    Rejilla(Linea, i) = 0
                Case GetType(String).ToString
                    Rejilla(Linea, i) = ""
                Case GetType(Date).ToString
                    Rejilla(Linea, i) = Date.Now
                Case GetType(Boolean).ToString
                    Rejilla(Linea, i) = False
            End Select
        Next
    End Sub
    ''' <summary>
    ''' This overload writes Valor only into string columns from 1 onward and leaves every other
    ''' column untouched.
    ''' </summary>
    Shared Sub InicializarLineaRejilla(ByRef Rejilla As C1FlexGrid, ByVal Linea As Integer, ByVal Valor As String)

        For i As Integer = 1 To Rejilla.Cols.Count - 1
            Select Case Rejilla.Cols.Item(i).DataType.ToString
                Case GetType(String).ToString
                    Rejilla(Linea, i) = Valor
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Returns the uppercase text "SI" or "NO" for display.
    ''' </summary>
    Shared Function BooleanSiNo(ByVal Valor As Boolean) As String
        If Valor Then Return "SI"
        Return "NO"
    End Function

    ''' <summary>
    ''' The image is copied from the screen at the form's location and size, not rendered from the
    ''' form. Anything lying over the form at that moment is captured, and off-screen parts are not.
    ''' The bitmap takes its resolution from the form's Graphics, and the caller receives it.
    ''' </summary>
    Shared Function CapturarFormulario(FRM As Form) As Bitmap
        Dim grafico As Graphics = FRM.CreateGraphics
        Dim s2d As System.Drawing.Size = FRM.Size
        Dim imagen As New Bitmap(s2d.Width, s2d.Height, grafico)
        Dim grafico2 As Graphics = Graphics.FromImage(imagen)
        grafico2.CopyFromScreen(FRM.Location.X, FRM.Location.Y, 0, 0, s2d)
        Return imagen
    End Function

    ''' <summary>
    ''' When the trimmed text starts with a comma, every comma is removed, not just the leading one,
    ''' and the result is trimmed. For example, ", a, b" becomes " a b" and then "a b". Otherwise
    ''' the text is returned as given, without trimming.
    ''' </summary>
    Shared Function QuitarComaInicial(ByVal Texto As String) As String
        Dim Cadena As String = ""
        If Texto.Trim.StartsWith(",") Then
            Cadena = Texto.Replace(",", "").Trim
        Else
            Cadena = Texto
        End If
        Return Cadena
    End Function

    ''' <summary>
    ''' Maps each edition to a DotNetBar visual style. An edition not listed falls through and
    ''' returns the enum's zero value.
    ''' </summary>
    Shared Function EstiloPorDefectoEdicion(ByVal Edicion As enums.EdicionPrograma) As DevComponents.DotNetBar.eStyle
        Select Case Edicion
            Case enums.EdicionPrograma.BASIC
                Return eStyle.Office2007Blue
            Case enums.EdicionPrograma.PROFESIONAL
                Return eStyle.Office2007Silver
            Case enums.EdicionPrograma.PREMIUM
                Return eStyle.Office2007VistaGlass

        End Select

    End Function

    Public Class Fechas


        ''' <summary>
        ''' Steps back one day at a time until it reaches a Monday, taking at most six steps, and
        ''' keeps the time of day. For example, a Sunday goes back six days; a Monday is returned
        ''' unchanged.
        ''' </summary>
        Shared Function LunesDeFecha(ByVal Fecha As Date) As Date
            If Fecha.DayOfWeek = DayOfWeek.Monday Then Return Fecha
            Dim fechaIni As Date = Fecha
            While fechaIni.DayOfWeek <> DayOfWeek.Monday
                fechaIni = fechaIni.AddDays(-1)
            End While
            Return (fechaIni)
        End Function
    End Class

    Public Class Combos

        ''' <summary>
        ''' Records are added only when SeleccionarTabla reports success. Each combo item is the
        ''' object returned by ObtenerRegistro.
        ''' </summary>
        Shared Sub LlenarComboAgendas(ByVal Combo As ComboBoxFoco2)
            Dim Agendas As New TablasAPP.JR.Tablas.Agendas
            If Agendas.SeleccionarTabla("") Then
                While Not Agendas.EOF
                    Combo.Items.Add(Agendas.ObtenerRegistro)
                    Agendas.MoverSiguiente()
                End While
            End If
        End Sub

        Shared Sub LlenarComboCCAA(ByRef Combo As ComboBoxFoco2)
            Dim ComboCCAA As New TablasAPP.JR.Tablas.ComunidadesAutonomas
            If ComboCCAA.SeleccionarTabla("") Then
                While Not ComboCCAA.EOF
                    Combo.Items.Add(ComboCCAA.ObtenerRegistro)
                    ComboCCAA.MoverSiguiente()
                End While
            End If

        End Sub

        ''' <summary>
        ''' Every account is listed except the one named exactly "ROOT"; the comparison is
        ''' case-sensitive. The selection is requested with "NombreUsuario".
        ''' </summary>
        Shared Sub LlenarComboUsuarios(ByVal Combo As ComboBoxFoco2, ByVal Establecimiento As String)
            Dim RsUsuario As New TablasAPP.JR.Tablas.Usuarios_Cuentas
            If RsUsuario.SeleccionarTabla("NombreUsuario") Then
                While Not RsUsuario.EOF
                    If RsUsuario.NombreUsuario <> "ROOT" Then Combo.Items.Add(RsUsuario.ObtenerRegistro())
                    RsUsuario.MoverSiguiente()
                End While
            End If
        End Sub
        ''' <summary>
        ''' The record found by BuscarPorCP(0) is added first as a leading entry, followed by the
        ''' groups of the establishment. Neither call's result is checked, so the loop depends only
        ''' on EOF.
        ''' </summary>
        Shared Sub LlenarComboGruposUsuarios(ByVal Combo As ComboBoxFoco2, ByVal Establecimiento As String)
            Dim RsUsuarioG As New TablasAPP.JR.Tablas.Usuarios_Grupos
            RsUsuarioG.BuscarPorCP(0)
            Combo.Items.Add(RsUsuarioG.ObtenerRegistro())
            RsUsuarioG.GruposDelEstablecimiento(Establecimiento)
            While Not RsUsuarioG.EOF
                Combo.Items.Add(RsUsuarioG.ObtenerRegistro())
                RsUsuarioG.MoverSiguiente()
            End While
        End Sub

        ''' <summary>
        ''' Lists the cash registers of the given establishment, and only when CajasEstablecimiento
        ''' reports success.
        ''' </summary>
        Shared Sub LlenarComboCajas(ByRef Combo As ComboBoxFoco2, ByVal Establecimiento As String)
            Dim rsCaja As New TablasAPP.JR.Tablas.Cajas
            If rsCaja.CajasEstablecimiento(Establecimiento) Then
                While Not rsCaja.EOF
                    Combo.Items.Add(rsCaja.ObtenerRegistro)
                    rsCaja.MoverSiguiente()
                End While
            End If

        End Sub

        ''' <summary>
        ''' With PonerPredeterminada set, the literal entry takes index 0, so installed printer k
        ''' sits at index k+1. Callers mapping an index back to a printer name must allow for that
        ''' offset.
        ''' </summary>
        Shared Sub LlenarComboImpresoras(ByRef Combo As ComboBoxFoco2, ByVal PonerPredeterminada As Boolean)
            If PonerPredeterminada Then Combo.Items.Add("(Predeterminada del sistema)")
            For Each Impresora As String In PrinterSettings.InstalledPrinters
                Combo.Items.Add(Impresora)
            Next
        End Sub

        ''' <summary>
        ''' Sub-items are named "botonImp" plus a counter. The default entry is "botonImp0", and
        ''' printers start at 1. With the default entry present, the number matches the position;
        ''' without it, the first printer sits at position 0 but is named "botonImp1".
        ''' </summary>
        Shared Sub LlenarComboImpresoras(ByRef Combo As DevComponents.DotNetBar.ButtonItem, ByVal PonerPredeterminada As Boolean)
            Dim i As Integer = 0
            If PonerPredeterminada Then Combo.SubItems.Add(New ButtonItem("botonImp" & i.ToString, "(Predeterminada del sistema)"))
            For Each Impresora As String In PrinterSettings.InstalledPrinters
                i += 1
                Combo.SubItems.Add(New ButtonItem("botonImp" & i.ToString, Impresora))
            Next
        End Sub

        ''' <summary>
        ''' The same item objects are appended to Destino after its existing items; nothing is
        ''' cleared or duplicated.
        ''' </summary>
        Shared Sub CopiarCombo(ByVal Origen As ComboBoxFoco2, ByRef Destino As ComboBoxFoco2)
            For Each itm In Origen.Items
                Destino.Items.Add(itm)
            Next
        End Sub
        Shared Sub CopiarCombo(ByVal Origen As ComboBoxEx, ByRef Destino As ComboBoxEx)
            For Each itm In Origen.Items
                Destino.Items.Add(itm)
            Next
        End Sub

        ''' <summary>
        ''' Unlike the agenda and region fillers, the result of SeleccionarTabla is not checked, so
        ''' the loop relies on EOF alone.
        ''' </summary>
        Shared Sub LlenarComboProvincias(ByVal Combo As ComboBoxFoco2)
            Dim rsProvincias As New TablasAPP.JR.Tablas.Provincias
            rsProvincias.SeleccionarTabla("")
            While Not rsProvincias.EOF
                Combo.Items.Add(rsProvincias.ObtenerRegistro)
                rsProvincias.MoverSiguiente()
            End While
        End Sub
        ''' <summary>
        ''' Countries are requested with "Nombre". As with provinces, only EOF decides whether
        ''' anything is added.
        ''' </summary>
        Shared Sub LlenarComboPaises(ByVal Combo As ComboBoxFoco2)
            Dim rsPaises As New TablasAPP.JR.Tablas.Paises
            rsPaises.SeleccionarTabla("Nombre")
            While Not rsPaises.EOF
                Combo.Items.Add(rsPaises.ObtenerRegistro)
                rsPaises.MoverSiguiente()
            End While
        End Sub

        ''' <summary>
        ''' Document types are requested with "Descripcion" and added in the order the cursor
        ''' returns them.
        ''' </summary>
        Shared Sub LlenarTiposDocumento(ByVal Combo As ComboBoxFoco2)
            Dim rsTiposDocumento As New TablasAPP.JR.Tablas.TiposDeDocumento
            rsTiposDocumento.SeleccionarTabla("Descripcion")
            While Not rsTiposDocumento.EOF
                Combo.Items.Add(rsTiposDocumento.ObtenerRegistro())
                rsTiposDocumento.MoverSiguiente()
            End While
        End Sub

        ''' <summary>
        ''' Fills a ComboBoxEx rather than a ComboBoxFoco2, requesting VAT types with "TipoIVA".
        ''' </summary>
        Shared Sub LlenarComboTiposIVA(ByVal Combo As ComboBoxEx)
            Dim rsTiposIVAs As New TablasAPP.JR.Tablas.TiposIVA
            rsTiposIVAs.SeleccionarTabla("TipoIVA")
            While Not rsTiposIVAs.EOF
                Combo.Items.Add(rsTiposIVAs.ObtenerRegistro())
                rsTiposIVAs.MoverSiguiente()
            End While
        End Sub

        ''' <summary>
        ''' The CP value is passed straight to SeleccionarFormasPago, and the loop relies on EOF
        ''' alone.
        ''' </summary>
        Shared Sub LlenarComboFormasPago(ByVal Combo As ComboBoxEx, ByVal CP As String)
            Dim rsFormasPagos As New TablasAPP.JR.Tablas.FormasPago
            Call rsFormasPagos.SeleccionarFormasPago(CP)
            While Not rsFormasPagos.EOF
                Combo.Items.Add(rsFormasPagos.ObtenerRegistro)
                rsFormasPagos.MoverSiguiente()
            End While
        End Sub

        Shared Sub LlenarComboPoblaciones(ByVal Combo As ComboBoxFoco2, ByVal Provincia As String, ByVal CodPostal As String)

        End Sub
    End Class

    Public Class Rejillas

        Shared Sub InicializarFilaRejillaDec(ByRef REJ As C1.Win.C1FlexGrid.C1FlexGrid, ByVal Fila As Integer, ByVal Tipo1 As System.Type, ByVal Valor1 As Object)
            'Esta función asignará valores desde la columna 1 hasta la última del tipo 1 (un string,
            'por ejemplo)
            For i As Integer = 1 To REJ.Cols.Count - 1
                ' The Is test compares Type objects by identity, so only columns declared with
                ' exactly Tipo1 match, not derived types. The fixed column 0 is never written.
                If REJ.Cols(i).DataType Is Tipo1 Then
                    REJ(Fila, i) = Valor1
                End If
            Next
        End Sub

    End Class

    Public Class Validar
        Shared Function CuentaEMail(ByVal Direccion As String) As Boolean
            ' The pattern needs at least three local-part characters, then at least one domain
            ' label of two or more characters followed by a dot, and a final part of two to four
            ' characters. A five-character ending therefore fails. A new Regex is built on every
            ' call.
            Dim expresion As New Regex("^[\w-\.]{3,}@([\w-]{2,}\.)*([\w-]{2,}\.)[\w-]{2,4}$")
            Return expresion.IsMatch(Direccion)
        End Function
    End Class
End Class
