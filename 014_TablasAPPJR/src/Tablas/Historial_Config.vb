' Maps one row of the Historial_Config table onto typed properties. Each getter converts what the
' base TablaBD_SQL returns from Campo for one column, and each setter writes straight back into
' Campo, so all reading and writing goes through the base class's current row. Apart from
' CodEstablecimiento and ImprimirCamposVacios, the columns come in pairs: a _Mostrar Boolean and
' an _Alto Integer for each of MotivoConsulta, Antecedentes, Medicacion, Accidentes, Deportes,
' PruebasComplementarias and Observaciones. The shared SQL_Listado builds the matching Select text
' without needing an instance or a connection.
Imports System.Data.SqlClient
Imports ElreVo.BD


Namespace Tablas
    '''<summary>
    '''Sobre la tabla Historial_Config
    '''</summary>
    Public Class Historial_Config
        Inherits TablaBD_SQL

        ''' <summary>
        ''' Crea un nueva instancia de la tabla "Historial_Config" in la base de datos
        ''' </summary>
        Public Sub New()
            ' The table name passed here is the one the base class works against, opened through
            ' ConexionSQL. It must match the name written into SQL_Listado, and every column name
            ' used by the properties below must exist in that table.
            MyBase.New("Historial_Config", ConexionSQL)
        End Sub

        '''<summary>
        ''' Propiedad Campo: CodEstablecimiento texto(5)
        ''' </summary>
        Public Property CodEstablecimiento() As String
            Get
                ' Convert.ToString turns a DBNull column into an empty string rather than
                ' throwing, so a missing CodEstablecimiento reads as "".
                Return Convert.ToString(Campo("CodEstablecimiento"))
            End Get
            Set(ByVal Value As String)
                ' The string is stored as given, with no trimming and no check here against the
                ' texto(5) size in the summary.
                Campo("CodEstablecimiento") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: MotivoConsulta_Mostrar boolean(4)
        ''' </summary>
        Public Property MotivoConsulta_Mostrar() As Boolean
            Get
                ' Convert.ToBoolean accepts a stored Boolean, a number (zero is False, anything
                ' else True) or the strings "True" and "False". A DBNull value throws
                ' InvalidCastException, so every _Mostrar getter and ImprimirCamposVacios need the
                ' column filled.
                Return Convert.ToBoolean(Campo("MotivoConsulta_Mostrar"))
            End Get
            Set(ByVal Value As Boolean)
                ' The Boolean goes into Campo unchanged; how and when it reaches the table is up
                ' to the base class's handling of the current row.
                Campo("MotivoConsulta_Mostrar") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: MotivoConsulta_Alto entero(4)
        ''' </summary>
        Public Property MotivoConsulta_Alto() As Integer
            Get
                ' Convert.ToInt32 likewise throws on DBNull. A numeric string such as "120" would
                ' read back as 120, and a value past the Int32 range raises OverflowException.
                Return Convert.ToInt32(Campo("MotivoConsulta_Alto"))
            End Get
            Set(ByVal Value As Integer)
                Campo("MotivoConsulta_Alto") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Antecedentes_Mostrar boolean(4)
        ''' </summary>
        Public Property Antecedentes_Mostrar() As Boolean
            Get
                Return Convert.ToBoolean(Campo("Antecedentes_Mostrar"))
            End Get
            Set(ByVal Value As Boolean)
                Campo("Antecedentes_Mostrar") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Antecedentes_Alto entero(4)
        ''' </summary>
        Public Property Antecedentes_Alto() As Integer
            Get
                Return Convert.ToInt32(Campo("Antecedentes_Alto"))
            End Get
            Set(ByVal Value As Integer)
                Campo("Antecedentes_Alto") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Medicacion_Mostrar boolean(4)
        ''' </summary>
        Public Property Medicacion_Mostrar() As Boolean
            Get
                Return Convert.ToBoolean(Campo("Medicacion_Mostrar"))
            End Get
            Set(ByVal Value As Boolean)
                Campo("Medicacion_Mostrar") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Medicacion_Alto entero(4)
        ''' </summary>
        Public Property Medicacion_Alto() As Integer
            Get
                Return Convert.ToInt32(Campo("Medicacion_Alto"))
            End Get
            Set(ByVal Value As Integer)
                Campo("Medicacion_Alto") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Accidentes_Mostrar boolean(4)
        ''' </summary>
        Public Property Accidentes_Mostrar() As Boolean
            Get
                Return Convert.ToBoolean(Campo("Accidentes_Mostrar"))
            End Get
            Set(ByVal Value As Boolean)
                Campo("Accidentes_Mostrar") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Accidentes_Alto entero(4)
        ''' </summary>
        Public Property Accidentes_Alto() As Integer
            Get
                Return Convert.ToInt32(Campo("Accidentes_Alto"))
            End Get
            Set(ByVal Value As Integer)
                Campo("Accidentes_Alto") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Deportes_Mostrar boolean(4)
        ''' </summary>
        Public Property Deportes_Mostrar() As Boolean
            Get
                Return Convert.ToBoolean(Campo("Deportes_Mostrar"))
            End Get
            Set(ByVal Value As Boolean)
                Campo("Deportes_Mostrar") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Deportes_Alto entero(4)
        ''' </summary>
        Public Property Deportes_Alto() As Integer
            Get
                Return Convert.ToInt32(Campo("Deportes_Alto"))
            End Get
            Set(ByVal Value As Integer)
                Campo("Deportes_Alto") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: PruebasComplementarias_Mostrar boolean(4)
        ''' </summary>
        Public Property PruebasComplementarias_Mostrar() As Boolean
            Get
                Return Convert.ToBoolean(Campo("PruebasComplementarias_Mostrar"))
            End Get
            Set(ByVal Value As Boolean)
                Campo("PruebasComplementarias_Mostrar") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: PruebasComplementarias_alto entero(4)
        ''' </summary>
        Public Property PruebasComplementarias_alto() As Integer
            Get
                ' The column name keeps the lowercase alto in this getter, the setter and
                ' SQL_Listado alike, so a rename has to change all three places together.
                Return Convert.ToInt32(Campo("PruebasComplementarias_alto"))
            End Get
            Set(ByVal Value As Integer)
                Campo("PruebasComplementarias_alto") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Observaciones_Mostrar boolean(4)
        ''' </summary>
        Public Property Observaciones_Mostrar() As Boolean
            Get
                Return Convert.ToBoolean(Campo("Observaciones_Mostrar"))
            End Get
            Set(ByVal Value As Boolean)
                Campo("Observaciones_Mostrar") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: Observaciones_Alto entero(4)
        ''' </summary>
        Public Property Observaciones_Alto() As Integer
            Get
                Return Convert.ToInt32(Campo("Observaciones_Alto"))
            End Get
            Set(ByVal Value As Integer)
                Campo("Observaciones_Alto") = Value
            End Set
        End Property

        '''<summary>
        ''' Propiedad Campo: ImprimirCamposVacios boolean(4)
        ''' </summary>
        Public Property ImprimirCamposVacios() As Boolean
            Get
                ' This flag stands alone rather than in a _Mostrar/_Alto pair, and, like them, it
                ' throws if the column is DBNull.
                Return Convert.ToBoolean(Campo("ImprimirCamposVacios"))
            End Get
            Set(ByVal Value As Boolean)
                Campo("ImprimirCamposVacios") = Value
            End Set
        End Property

        ''' Sentencia origen que obtiene todos los campos de la tabla: Historial_Config
        Public Shared Function SQL_Listado() As String
            Dim SQL As String
            ' Every fragment ends with a comma except the last column, which ends with a space so
            ' that From stays separate once the literals are joined; dropping it would give
            ' ImprimirCamposVaciosFrom. The columns follow the order of the properties above, and
            ' with no Where clause every row of the table is returned.
            SQL = "Select Historial_Config.CodEstablecimiento," & _
                  "Historial_Config.MotivoConsulta_Mostrar," & _
                  "Historial_Config.MotivoConsulta_Alto," & _
                  "Historial_Config.Antecedentes_Mostrar," & _
                  "Historial_Config.Antecedentes_Alto," & _
                  "Historial_Config.Medicacion_Mostrar," & _
                  "Historial_Config.Medicacion_Alto," & _
                  "Historial_Config.Accidentes_Mostrar," & _
                  "Historial_Config.Accidentes_Alto," & _
                  "Historial_Config.Deportes_Mostrar," & _
                  "Historial_Config.Deportes_Alto," & _
                  "Historial_Config.PruebasComplementarias_Mostrar," & _
                  "Historial_Config.PruebasComplementarias_alto," & _
                  "Historial_Config.Observaciones_Mostrar," & _
                  "Historial_Config.Observaciones_Alto," & _
                  "Historial_Config.ImprimirCamposVacios " & _
                  "From Historial_Config"
            ' The text is only returned, not executed; running it is left to the caller.
            Return SQL
        End Function

    End Class
End Namespace
