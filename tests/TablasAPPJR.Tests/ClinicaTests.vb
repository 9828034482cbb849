' L33-L36 on a restored IFISIO (and IFISIO_INFORMES) through the SQL Server stand-in: patients, clinical records,
' visits, agenda. Each class gets its own copy of the databases (BaseDatos).
Imports System.IO

''' <summary>
''' The collection attribute puts every class marked "BaseDatos" into one xunit collection, so their
''' tests run one after another and never side by side; IClassFixture makes xunit build one CopiaBD
''' before the class's first test and share it with all of them.
''' </summary>
<Collection("BaseDatos")>
Public Class PacientesTests
    Implements IClassFixture(Of CopiaBD)

    <Fact>
    Public Sub L33_NewPatientCode_CountsOnFromTheLastOfItsKind_AndDemoRemovalKeepsTheSentinel()
        Dim pacientes As New Clientes()
        ' No PAC code exists yet, so the count starts at 1: the prefix followed by a seven-digit,
        ' zero-padded number.
        Assert.Equal("PAC0000001", pacientes.SiguienteCodigo("PAC"))
        Nueva(New Clientes(), "CodCliente", "PAC0000001", "Nombre", "Ana", "Apellidos", "Gil", "FechaAlta", Date.Today)
        ' The MUT row starts at 7, which shows that each prefix keeps its own count: MUT goes on
        ' to 8 while PAC only reaches 2.
        Nueva(New Clientes(), "CodCliente", "MUT0000007", "RazonSocial", "Mutua", "FechaAlta", Date.Today)
        Assert.Equal("PAC0000002", pacientes.SiguienteCodigo("PAC"))
        Assert.Equal("MUT0000008", pacientes.SiguienteCodigo("MUT"))
        ' Only one row is counted as a patient, even though a PAC row, a MUT row and the
        ' 0000000000 row are all present.
        Assert.Equal(1, pacientes.NumeroPacientesClientes())
        Assert.True(pacientes.SeleccionarPacientesLista(False))
        ' The Paciente column joins Apellidos and Nombre as "surname, name".
        Assert.Equal("Gil, Ana", pacientes.CampoPorNombre("Paciente"))
        ' EliminarClientes removes the PAC row but keeps the row coded 0000000000.
        pacientes.EliminarClientes()
        Assert.False(pacientes.BuscarPorCP("PAC0000001"))
        Assert.True(pacientes.BuscarPorCP("0000000000"))
    End Sub
End Class

<Collection("BaseDatos")>
Public Class HistorialesTests
    Implements IClassFixture(Of CopiaBD)

    <Fact>
    Public Sub L34_CaseFilesOfAPatient_AndAStoredReportFileComesBackWhole()
        Dim hist As New Historiales()
        ' Case-file codes are ten zero-padded digits. A second, separate Historiales instance gets
        ' 0000000002, so the count comes from the stored rows, not from the instance.
        Assert.Equal("0000000001", hist.NuevoHistorialVacio("PAC0000001", "001"))
        Assert.Equal("0000000002", New Historiales().NuevoHistorialVacio("PAC0000001", "001"))
        Assert.True(hist.HistorialesDelPaciente("PAC0000001"))
        Assert.Equal(2, hist.NumRegistros())
        Assert.Equal("PAC0000001", hist.PacienteDelHistorial("0000000002"))

        ' A GUID without hyphens makes the directory unique for each run, so files from earlier
        ' runs can't be mistaken for this run's output.
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "L34_" & Guid.NewGuid().ToString("N"))).FullName
        Dim origen = Path.Combine(dir, "origen.doc")
        ' The bytes include 0 and 255, so a correct round trip proves that a null byte and the top
        ' byte value both survive.
        File.WriteAllBytes(origen, {1, 2, 3, 0, 255})
        ' On writing, Datos takes a source path whose content is stored. On reading, Datos hands
        ' back a path in the directory given here, named after Archivo.
        Dim guardar As New BDS_EXTRA.ArchivosInformes(dir)
        guardar.NuevoRegistro()
        guardar.Archivo = "informe.doc" : guardar.Datos = origen : guardar.UltimaModificacion = Date.Now
        guardar.AñadirRegistro() : guardar.GuardarNuevos()

        Dim leer As New BDS_EXTRA.ArchivosInformes(dir)
        Assert.True(leer.BuscarPorCP("informe.doc"))
        Dim escrito = leer.Datos
        Assert.Equal(Path.Combine(dir, "informe.doc"), escrito)
        Assert.Equal(File.ReadAllBytes(origen), File.ReadAllBytes(escrito))

        ' a stored picture leaves no temporary file behind
        Dim temporales = Directory.GetFiles(Path.GetTempPath(), "tmp*.tmp")
        Dim grafico As New BDS_EXTRA.ArchivosGraficos()
        grafico.NuevoRegistro()
        grafico.Archivo = "dibujo.png" : grafico.Imagen = New Drawing.Bitmap(4, 3)
        Assert.Equal(4, grafico.Imagen.Width)
        Assert.Empty(Directory.GetFiles(Path.GetTempPath(), "tmp*.tmp").Except(temporales))

        ' a personalised anamnesis copied into the case file keeps its long questions whole
        Dim pregunta = New String("x"c, 60) & " ¿Dolor?"
        Nueva(New AnamnesisPersonalizadas_Pregunas(), "CodAnamnesis", 1, "Linea", 1, "TextoPregunta", pregunta, "Altura", 1, "Orden", 1, "Anotaciones", "")
        Dim anamnesis As New Historiales_Anamnesis()
        ' CrearNueva copies the questions of anamnesis 1 into case file 0000000002, the one
        ' created above.
        anamnesis.CrearNueva(1, "0000000002")
        Assert.True(anamnesis.BuscarPorCP("0000000002"))
        Assert.Equal(pregunta, anamnesis.TextoPregunta)
    End Sub
End Class

<Collection("BaseDatos")>
Public Class VisitasTests
    Implements IClassFixture(Of CopiaBD)

    ''' <summary>
    ''' Writes one session line of quantity 1 carrying the given total, with no inserting document
    ''' recorded.
    ''' </summary>
    Private Shared Sub Linea(visita As Integer, n As Integer, total As Decimal)
        Nueva(New Visitas_Lin(), "CodVisita", visita, "Linea", n, "Descripcion", "SESION", "Cantidad", 1.0, "TOTAL", total, "Insertado_NumDoc", "")
    End Sub

    ''' <summary>
    ''' Friend Shared so the document tests can add visit collections too; the cobrado flag decides
    ''' whether the amount counts as collected.
    ''' </summary>
    Friend Shared Sub Cobro(visita As Integer, n As Integer, importe As Decimal, cobrado As Boolean)
        Nueva(New Visitas_Cobros(), "CodVisita", visita, "Linea", n, "Descripcion", "COBRO", "FechaApunte", Date.Today,
              "Importe", importe, "TipoCobro", 1, "CuentaCli", 0, "CuentaEmp", 0, "Cobrado", cobrado)
    End Sub

    <Fact>
    Public Sub L35_VisitTotalIsItsLines_AndPaidIsWhatWasCollected()
        Dim v As New Visitas()
        ' On this class's copy the first visit gets code 1.
        v.AñadirVisita(New Date(2024, 3, 4), 0, "0000000001", "001", 1, 0, "01", "00001")
        Dim cod = v.CodVisita
        Assert.Equal(1, cod)
        Linea(cod, 1, 30D) : Linea(cod, 2, 20D)
        Cobro(cod, 1, 30D, True) : Cobro(cod, 2, 20D, False)
        ' ActualizarTotal sums the line totals: 30 + 20 = 50.
        v.ActualizarTotal(cod)
        ' RecalcularCobrado counts only collections marked collected, so 30 and not 50.
        v.RecalcularCobrado(cod)
        Assert.True(v.BuscarPorCP(cod))
        Assert.Equal(50D, v.TOTAL)
        Assert.Equal(30D, v.Pagado)
        ' After ActualizarPagado the row is read again, and Pagado equals the total of 50,
        ' although 20 of the collections are still uncollected.
        v.ActualizarPagado(cod)
        v.BuscarPorCP(cod)
        Assert.Equal(50D, v.Pagado)
        ' The one visit dated March 2024 with an amount so far gives the March income of 50.
        Assert.Equal(50D, v.TotalIngresos(3, 2024))
        Assert.True(v.VisitasHistorial("0000000001"))

        ' of the case file's visits, only the unbilled one is listed
        Dim otra As New Visitas()
        otra.AñadirVisita(New Date(2024, 3, 5), 0, "0000000001", "001", 1, 0, "01", "00001")
        ' Marking visit 1 invoiced leaves visit 2 as the only unbilled visit of the case file.
        v.ModificarRegistro() : v.Facturada = True : v.GuardarModificaciones()
        Assert.True(v.VisitasHistorial("0000000001", False))
        Assert.Equal(1, v.NumRegistros())
        Assert.Equal(otra.CodVisita, v.CodVisita)

        ' the visit before is the latest earlier one of the same case file
        Dim antigua As New Visitas()
        antigua.AñadirVisita(New Date(2024, 3, 1), 0, "0000000001", "001", 1, 0, "01", "00001")
        Dim ajena As New Visitas()
        ajena.AñadirVisita(New Date(2024, 3, 6), 0, "0000000002", "001", 1, 0, "01", "00001")
        Dim ultima As New Visitas()
        ultima.AñadirVisita(New Date(2024, 3, 7), 0, "0000000001", "001", 1, 0, "01", "00001")
        ' The 6 March visit belongs to case file 0000000002, so it is skipped. Among the visits
        ' dated before 7 March in case file 0000000001, the latest is the 5 March one.
        Assert.Equal(otra.CodVisita, v.VisitaAnteriorA("0000000001", New Date(2024, 3, 7)))
        ' Given ultima's code, the result is antigua even though it is dated 1 March, the earliest
        ' date. The choice therefore does not go by date: antigua is the case-file 0000000001
        ' visit added just before ultima, with ajena in between belonging to another case file.
        Assert.Equal(antigua.CodVisita, v.VisitaAnterior("0000000001", ultima.CodVisita))

        ' a fractional percentage filters the unbilled visits under a comma culture
        Dim hist As New Historiales()
        hist.BuscarPorCP(hist.NuevoHistorialVacio("PAC0000001", "001"))
        hist.ModificarRegistro() : hist.Porcentaje = 12.5 : hist.GuardarModificaciones()
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        ' es-ES writes 12.5 as "12,5", so the percentage filter must still match when the thread
        ' formats numbers with a comma.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        Try
            Assert.True(v.RelacionDeVisitas(New Date(2024, 3, 1), New Date(2024, 3, 31), 12.5, 0, "PRIVADO", ""))
            Assert.Equal(3, v.NumRegistros())
        Finally
            ' The culture is restored in Finally, so a failed assertion does not leave es-ES on
            ' the thread for later code.
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try
    End Sub
End Class

<Collection("BaseDatos")>
Public Class AgendaTests
    Implements IClassFixture(Of CopiaBD)

    ''' <summary>
    ''' 4 March 2024 is a Monday, and seven days later is the excepted 11 March.
    ''' </summary>
    Private Shared ReadOnly Lunes As New Date(2024, 3, 4)

    Public Sub New()
        ' professional 001 is off on Mondays 09:00-13:00 in agenda 1 during 2024, except on 11 March
        If Not New Profesionales_HorasLibres().BuscarPorCP("001") Then
            ' The dates of Inicio and Fin give both the year the rule is valid in and the
            ' 09:00-13:00 hours.
            Nueva(New Profesionales_HorasLibres(), "CodProfesional", "001", "Linea", 1, "DiaSemana", CInt(DayOfWeek.Monday),
                  "Inicio", New Date(2024, 1, 1, 9, 0, 0), "Fin", New Date(2024, 12, 31, 13, 0, 0), "Agenda", 1)
            Nueva(New Profesionales_HorasLibres_Excepciones(), "CodProfesional", "001", "Linea", 1, "Fecha", Lunes.AddDays(7))
        End If
    End Sub

    <Fact>
    Public Sub L36_FreeHoursOfAProfessionalOnADay_AndAnAppointmentTakesItsHour()
        Dim libres As New Profesionales_HorasLibres()
        Assert.True(libres.SeleccionarHorasLibres(1, "001", 1, Lunes))
        Assert.Equal(1, libres.NumRegistros())
        ' 3 March 2025 is also a Monday, but it lies outside the 2024 range, so nothing is
        ' selected.
        Assert.False(libres.SeleccionarHorasLibres(1, "001", 1, New Date(2025, 3, 3)))
        Assert.True(libres.TieneHoraLibre(Lunes.AddHours(10), "001", 1))
        ' 13:00, the end of the range, already counts as outside it.
        Assert.False(libres.TieneHoraLibre(Lunes.AddHours(13), "001", 1))
        ' On 11 March the exception row removes the Monday rule, so 10:00 is not time off.
        Assert.False(libres.TieneHoraLibre(Lunes.AddDays(7).AddHours(10), "001", 1))

        Dim citas As New Citas()
        Dim cod = citas.NuevaCita(1, Lunes, "001", "PAC0000001", "Ana", "Gil", Lunes.AddHours(16), Lunes.AddHours(16.5), False, "", "", "600000000")
        Assert.True(citas.BuscarPorCP(cod))
        ' Duracion comes out in minutes: 16:00 to 16:30 gives 30.
        Assert.Equal(30, citas.Duracion)
        Dim hora As Estructuras.THORACITA
        hora.Inicio = Lunes.AddHours(16.25)
        ' 16:15 falls inside the 16:00-16:30 appointment.
        Assert.False(citas.HoraCitaEstaLibre(hora, "001", 1))
        hora.Inicio = Lunes.AddHours(17)
        Assert.True(citas.HoraCitaEstaLibre(hora, "001", 1))
        hora.Inicio = Lunes.AddHours(10)
        ' 10:00 has no appointment but falls in the professional's time off, so the hour is still
        ' not free.
        Assert.False(citas.HoraCitaEstaLibre(hora, "001", 1))
    End Sub
End Class
