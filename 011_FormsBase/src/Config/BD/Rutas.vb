Namespace Config.BD
''' <summary>
''' Terminal stays at -1 and both flags stay False until one of the ObtenerRutas overloads has read
''' the file.
''' </summary>
Public Class Rutas
    Public Servidor As String = ""
    Public Terminal As Integer = -1
    Public OkServidor As Boolean
    Public OKTerminal As Boolean

    ''' <summary>
    ''' Reads RutaBD.txt from the application's startup folder. The first line becomes Servidor. If
    ''' that line starts with "(LOCAL)" in any letter case, Terminal is set to 1 and no second line
    ''' is read; otherwise the second line is converted with CInt. A missing file, an empty file or
    ''' a non-numeric second line throws, so True is the only value that ever comes back.
    ''' </summary>
    Public Function ObtenerRutas() As Boolean
        Dim Ruta As String = System.IO.Path.Combine(Windows.Forms.Application.StartupPath, "RutaBD.txt")
        Using lector As New System.IO.StreamReader(Ruta)
        Me.Servidor = lector.ReadLine
        Me.OkServidor = True
        If Me.Servidor.ToUpper.StartsWith("(LOCAL)") = True Then
            Me.Terminal = 1
            Me.OKTerminal = True
        Else
            Me.Terminal = CInt(lector.ReadLine)
            Me.OKTerminal = True
        End If
        lector.Close()
        End Using
        Return True

    End Function


    ''' <summary>
    ''' Same reading rules as the parameterless overload, but RutaBD.txt is looked for in the folder
    ''' passed in.
    ''' </summary>
    Public Function ObtenerRutas(ByVal RutaPrograma As String) As Boolean
        Dim Ruta As String = System.IO.Path.Combine(RutaPrograma, "RutaBD.txt")
        Using lector As New System.IO.StreamReader(Ruta)
        Me.Servidor = lector.ReadLine
        Me.OkServidor = True
        If Me.Servidor.ToUpper.StartsWith("(LOCAL)") = True Then
            Me.Terminal = 1
            Me.OKTerminal = True
        Else
            Me.Terminal = CInt(lector.ReadLine)
            Me.OKTerminal = True
        End If
        lector.Close()
        End Using
        Return True

    End Function


End Class
End Namespace
