' Wraps one row of the Albaranes_Cobros table, an amount line tied to a note by CodAlbaran, and
' exposes each column as a typed property over the base table's Campo accessor. It also provides a
' shared base SELECT for listings. The typed getters convert on every read, so nullable columns
' must be checked first. HayFechaVencimiento provides that check for FechaVencimiento.
Namespace Tablas
Public Class Albaranes_Cobros
    Inherits ElreVo.BD.TablaBD_SQL

    Public Sub New()
        MyBase.New("Albaranes_Cobros", ElreVo.BD.FuncionesBD.ConexionSQL)
    End Sub

    Public Property CodAlbaran() As String
        Get
            Return Convert.ToString(Campo("CodAlbaran"))
        End Get
        Set(Value As String)
            Campo("CodAlbaran") = Value
        End Set
    End Property

    Public Property Linea() As Integer
        Get
            Return Convert.ToInt32(Campo("Linea"))
        End Get
        Set(Value As Integer)
            Campo("Linea") = Value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return Convert.ToString(Campo("Descripcion"))
        End Get
        Set(Value As String)
            Campo("Descripcion") = Value
        End Set
    End Property

    Public Property FechaApunte() As Date
        Get
            Return Convert.ToDateTime(Campo("FechaApunte"))
        End Get
        Set(Value As Date)
            Campo("FechaApunte") = Value
        End Set
    End Property

    Public Property Importe() As Decimal
        Get
            Return Convert.ToDecimal(Campo("Importe"))
        End Get
        Set(Value As Decimal)
            Campo("Importe") = Value
        End Set
    End Property

    Public Property TipoCobro() As Integer
        Get
            Return Convert.ToInt32(Campo("TipoCobro"))
        End Get
        Set(Value As Integer)
            Campo("TipoCobro") = Value
        End Set
    End Property

    Public Property FechaVencimiento() As Date
        Get
            ' Convert.ToDateTime throws on DBNull, so callers test HayFechaVencimiento before
            ' reading this.
            Return Convert.ToDateTime(Campo("FechaVencimiento"))
        End Get
        Set(Value As Date)
            Campo("FechaVencimiento") = Value
        End Set
    End Property

    ''' <summary>
    ''' True only when the current row's FechaVencimiento is not DBNull.
    ''' </summary>
    Public ReadOnly Property HayFechaVencimiento() As Boolean
        Get
            If Convert.IsDBNull(Campo("FechaVencimiento")) = False Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Property CuentaCli() As Integer
        Get
            Return Convert.ToInt32(Campo("CuentaCli"))
        End Get
        Set(Value As Integer)
            Campo("CuentaCli") = Value
        End Set
    End Property

    Public Property CuentaEmp() As Integer
        Get
            Return Convert.ToInt32(Campo("CuentaEmp"))
        End Get
        Set(Value As Integer)
            Campo("CuentaEmp") = Value
        End Set
    End Property

    Public Property Cobrado() As Boolean
        Get
            Return Convert.ToBoolean(Campo("Cobrado"))
        End Get
        Set(Value As Boolean)
            Campo("Cobrado") = Value
        End Set
    End Property

    Public Property FechaCobroReal() As Date
        Get
            ' There is no matching null check for FechaCobroReal, so reading it on a row where the
            ' column is null throws.
            Return Convert.ToDateTime(Campo("FechaCobroReal"))
        End Get
        Set(Value As Date)
            Campo("FechaCobroReal") = Value
        End Set
    End Property

    Public Property NumeroReferencia() As String
        Get
            Return Convert.ToString(Campo("NumeroReferencia"))
        End Get
        Set(Value As String)
            Campo("NumeroReferencia") = Value
        End Set
    End Property

    Public Property DocumentoOrigen() As String
        Get
            Return Convert.ToString(Campo("DocumentoOrigen"))
        End Get
        Set(Value As String)
            Campo("DocumentoOrigen") = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns an unfiltered, unordered SELECT of every mapped column except DocumentoOrigen, so
    ''' callers can append their own WHERE and ORDER BY clauses.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        SQL = "Select Albaranes_Cobros.CodAlbaran,Albaranes_Cobros.Linea,Albaranes_Cobros.Descripcion,Albaranes_Cobros.FechaApunte,Albaranes_Cobros.Importe," & _
        "Albaranes_Cobros.TipoCobro,Albaranes_Cobros.FechaVencimiento,Albaranes_Cobros.CuentaCli,Albaranes_Cobros.CuentaEmp,Albaranes_Cobros.Cobrado,Albaranes_Cobros.FechaCobroReal,Albaranes_Cobros.NumeroReferencia From Albaranes_Cobros"

        Return SQL
    End Function

End Class
End Namespace
