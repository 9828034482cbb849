' What a job printed to the CUPS PDF printer "PDF" (.ci/run installs it; cups-pdf writes each job to ~/PDF),
' read back with pdftotext: the text of each page (runs of white space made one space). Under Mono only text drawn
' at a point and aligned left is found there (libgdiplus measures text in pixels under millimetre units, README). Also the data every print test
' starts from: company 01 named, a patient in a town of a province.
Imports System.IO

Module PdfImpreso
    Public Const Impresora As String = "PDF"

    Function Paginas(imprimir As Action) As String()
        Dim carpeta = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        Directory.CreateDirectory(carpeta)
        Dim antes As New HashSet(Of String)(Directory.GetFiles(carpeta, "*.pdf"))
        imprimir()
        Dim limite = Date.Now.AddSeconds(60)
        Do
            Threading.Thread.Sleep(500)
            Dim nuevo = Directory.GetFiles(carpeta, "*.pdf").FirstOrDefault(Function(f) Not antes.Contains(f))
            If nuevo IsNot Nothing AndAlso Ejecutar("lpstat", "-o " & Impresora).Trim().Length = 0 Then
                Dim hojas = Ejecutar("pdftotext", "-raw """ & nuevo & """ -").TrimEnd(ChrW(12), ControlChars.Lf).Split(ChrW(12))
                Return hojas.Select(Function(h) Text.RegularExpressions.Regex.Replace(h, "\s+", " ")).ToArray()
            End If
        Loop Until Date.Now > limite
        Throw New TimeoutException("the printer " & Impresora & " wrote no PDF")
    End Function

    Function Ejecutar(programa As String, argumentos As String) As String
        Dim psi As New ProcessStartInfo(programa, argumentos) With {.RedirectStandardOutput = True, .UseShellExecute = False}
        Using p = Process.Start(psi)
            Dim salida = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return salida
        End Using
    End Function

    Sub DatosComunes()
        Dim emp As New Empresas()
        emp.BuscarPorCP("01")
        emp.ModificarRegistro()
        emp.NombreComercial = "Clinica Sol" : emp.RazonSocial = "Sol Fisioterapia SL" : emp.CIF = "B12345678"
        emp.Direccion = "Calle Mayor 1" : emp.CodigoPostal = "46001" : emp.Poblacion = "46001" : emp.Telefono1 = "961000000"
        emp.TextoLOPD = "Sus datos se tratan conforme a la ley." : emp.Factura_Logo = New Bitmap(8, 4)
        emp.AñadirModificaciones() : emp.GuardarModificaciones()
        Nueva(New Provincias(), "CodProvincia", "46", "Descripcion", "Valencia")
        Nueva(New Poblaciones(), "CodPoblacion", "46001", "CodProvincia", "46", "Poblacion", "Valencia", "CodigoPostal", "46001")
        Nueva(New Clientes(), "CodCliente", "PAC0000001", "Nombre", "Ana", "Apellidos", "Gil Soler", "RazonSocial", "Ana Gil Soler", "DNI", "12345678Z",
              "Direccion", "Plaza Nueva 3", "Poblacion", "46001", "CodigoPostal", "46001", "FechaAlta", Date.Today)
    End Sub
End Module
