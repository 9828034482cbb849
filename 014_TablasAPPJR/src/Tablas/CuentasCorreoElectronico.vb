' Maps the CuentasCorreoElectronico table to typed properties and adds helpers that find or create
' the mail account of one company. SeleccionarCuentaEmpresa queries by CodEmpresa. If that query
' does not succeed, it fills a new row with defaults, including a placeholder address that starts
' with an asterisk, and then saves it. HayCuentaConfigurada depends on that order: it selects or
' creates first, and then treats an address beginning with an asterisk as "not configured".
' ObtenerRegistro copies the current column values into a separate Registros object.
Imports ElreVo.BD.FuncionesBD
Imports System.Text
Namespace Tablas


    Public Class CuentasCorreoElectronico
        Inherits ElreVo.BD.TablaBD_SQL

        Sub New()
            MyBase.New("CuentasCorreoElectronico", ConexionSQL)
        End Sub

        ''' <summary>
        ''' CInt without a DBNull guard, so a null CodCuenta throws.
        ''' </summary>
        Property CodCuenta() As Integer
            Get
                Return CInt(_Campo("CodCuenta"))
            End Get
            Set(ByVal Value As Integer)
                _Campo("CodCuenta") = Value
            End Set
        End Property
        Property CodEmpresa() As String
            Get
                ' A null CodEmpresa reads as "01". The value is returned without CStr and is
                ' converted implicitly to String.
                If Not IsDBNull(_Campo("CodEmpresa")) Then Return _Campo("CodEmpresa") Else Return "01"
            End Get
            Set(ByVal Value As String)
                _Campo("CodEmpresa") = Value
            End Set
        End Property

        ''' <summary>
        ''' This and the other unguarded String getters use CStr, which throws on DBNull, so rows
        ''' created outside SeleccionarCuentaEmpresa need every column filled.
        ''' </summary>
        Property Descripcion() As String
            Get
                Return CStr(_Campo("Descripcion"))
            End Get
            Set(ByVal Value As String)
                _Campo("Descripcion") = Value
            End Set
        End Property
        Property DireccionCorreo() As String
            Get
                Return CStr(_Campo("DireccionCorreo"))
            End Get
            Set(ByVal Value As String)
                _Campo("DireccionCorreo") = Value
            End Set
        End Property
        Property Usuario() As String
            Get
                Return CStr(_Campo("Usuario"))
            End Get
            Set(ByVal Value As String)
                _Campo("Usuario") = Value
            End Set
        End Property
        Property Contrasenya() As String
            Get
                Return CStr(_Campo("Contrasenya"))
            End Get
            Set(ByVal Value As String)
                _Campo("Contrasenya") = Value
            End Set
        End Property
        Property TipoCuenta() As String
            Get
                Return CStr(_Campo("TipoCuenta"))
            End Get
            Set(ByVal Value As String)
                _Campo("TipoCuenta") = Value
            End Set
        End Property
        Property ServidorPOP() As String
            Get
                Return CStr(_Campo("ServidorPOP"))
            End Get
            Set(ByVal Value As String)
                _Campo("ServidorPOP") = Value
            End Set
        End Property
        Property ServidorSMTP() As String
            Get
                Return CStr(_Campo("ServidorSMTP"))
            End Get
            Set(ByVal Value As String)
                _Campo("ServidorSMTP") = Value
            End Set
        End Property
        Property AutenticacionSMTP() As Boolean
            Get
                Return CBool(_Campo("AutenticacionSMTP"))
            End Get
            Set(ByVal Value As Boolean)
                _Campo("AutenticacionSMTP") = Value
            End Set
        End Property
        Property PuertoSMTP() As Integer
            Get
                Return CInt(_Campo("PuertoSMTP"))
            End Get
            Set(ByVal Value As Integer)
                _Campo("PuertoSMTP") = Value
            End Set
        End Property
        Property Puerto2() As Integer
            Get
                Return CInt(_Campo("Puerto2"))
            End Get
            Set(ByVal Value As Integer)
                _Campo("Puerto2") = Value
            End Set
        End Property

        Shared Function SQL_Listado() As String
            Dim SQL As String
            SQL = "Select CuentasCorreoElectronico.CodCuenta," & _
                  "CuentasCorreoElectronico.Descripcion," & _
                  "CuentasCorreoElectronico.DireccionCorreo," & _
                  "CuentasCorreoElectronico.Usuario," & _
                  "CuentasCorreoElectronico.Contrasenya," & _
                  "CuentasCorreoElectronico.TipoCuenta," & _
                  "CuentasCorreoElectronico.ServidorPOP," & _
                  "CuentasCorreoElectronico.ServidorSMTP," & _
                  "CuentasCorreoElectronico.AutenticacionSMTP" & _
                  " From CuentasCorreoElectronico"

            Return SQL
        End Function

        ''' <summary>
        ''' Reads each property in turn, so any unguarded column holding DBNull makes the whole copy
        ''' throw. CodEmpresa is not copied into the record.
        ''' </summary>
        Function ObtenerRegistro() As Registros.CuentaCorreoElectronico
            Dim R As New Registros.CuentaCorreoElectronico

            R.CodCuenta = CodCuenta
            R.Descripcion = Descripcion
            R.DireccionCorreo = DireccionCorreo
            R.Usuario = Usuario
            R.Contrasenya = Contrasenya
            R.TipoCuenta = TipoCuenta
            R.ServidorPOP = ServidorPOP
            R.ServidorSMTP = ServidorSMTP
            R.AutenticacionSMTP = AutenticacionSMTP
            R.PuertoSMTP = PuertoSMTP
            R.Puerto2 = Puerto2

            Return R

        End Function

        Function SeleccionarCuentaEmpresa(ByVal Empresa As String) As Boolean

            Dim Sql As New StringBuilder

            Sql.Append("Select * from ")
            Sql.Append(ObtenerNombreTabla)
            Sql.Append(" Where CodEmpresa='")
            ' Single quotes are doubled so the value stays inside the SQL literal. For example,
            ' A'B becomes A''B.
            Sql.Append(Replace(Empresa, "'", "''"))
            Sql.Append("' ")

            ' When ConsultaSQL returns True, the method returns at once and leaves the current row
            ' as the query left it.
            If ConsultaSQL(Sql.ToString) Then
                Return True
            Else
                ' Otherwise a default row is built. Every column read by ObtenerRegistro gets a
                ' non-null value, so later unguarded getters do not throw on it.
                NuevoRegistro()
                CodCuenta = SiguienteCod()
                CodEmpresa = Empresa
                Descripcion = "Cuenta predeterminada"
                ' The leading asterisk is the marker HayCuentaConfigurada tests for, so a real
                ' configured address must not start with "*".
                DireccionCorreo = "*****"
                Usuario = ""
                Contrasenya = ""
                TipoCuenta = ""
                ServidorPOP = ""
                ServidorSMTP = ""
                AutenticacionSMTP = False
                ' 25 is the standard SMTP port, used as the default before an account is
                ' configured.
                PuertoSMTP = 25
                Puerto2 = 0

                AñadirRegistro()

                ' The method reports the result of GuardarNuevos, so False means the default row
                ' was built but saving it did not succeed.
                If GuardarNuevos() Then
                    Return True
                Else
                    Return False
                End If
            End If

        End Function
        Function HayCuentaConfigurada(ByVal Empresa As String) As Boolean
            ' The Boolean result is ignored, so the check below reads whatever row is current, and
            ' this call may insert a default account as a side effect.
            SeleccionarCuentaEmpresa(Empresa)
            ' A just-created default reads "*****" and gives False. Any address not starting with
            ' "*" gives True.
            If (DireccionCorreo.StartsWith("*")) Then
                Return False
            Else
                Return True
            End If
        End Function

    End Class
End Namespace
