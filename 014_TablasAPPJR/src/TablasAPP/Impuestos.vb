' Computes IVA, RE and withholding amounts in either direction. CalculaSobreBase adds the taxes to
' a base to reach a total, and CalculaSobreTotal splits a total back into base and quotas. Rates
' are percentages. Setting TipoIVA or TipoRE through their properties also refreshes mI and mR,
' which the total-based path divides by. Each quota goes through Monedas.Redondear with two
' decimals before totals are formed, and results are read from the properties because no function
' sets a return value.
Imports TablasAPP.JR
Imports SMStrend.JR.LibMonedas
Namespace Global.TablasAPP
Public Class Impuestos

    Private PIVA As Decimal
    Private pRE As Decimal
    Private Decimales As Integer = 2
    Private pCuotaIVA As Decimal
    Private pCuotaRE As Decimal
    Private pBase As Decimal
    Private pTotal As Decimal
    Private pRetencion As Decimal
    Private pCuotaRET As Decimal

    ''' <summary>
    ''' mI and mR hold 100 plus the IVA and RE rates. They stay 0 until a rate setter runs, so on a
    ''' parameterless instance with no rates set, CalculaSobreTotal yields zero quotas.
    ''' </summary>
    Private mI As Decimal
    Private mR As Decimal

    Private _AplicarRET As Boolean = False

    ''' <summary>
    ''' This divisor turns a percentage rate into a fraction and is the 100 added in mI and mR.
    ''' </summary>
    Private Const nBase As Decimal = 100

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Sets RE to 0 explicitly, so mR becomes 100 and the RE quota is zero in both calculations.
    ''' </summary>
    Public Sub New(ByVal tipoIVA As Decimal)
        Me.TipoIVA = tipoIVA
        TipoRE = 0
        mI = nBase + TipoIVA

    End Sub
    Public Sub New(ByVal tipoIVA As Decimal, ByVal TipoRE As Decimal)
        Me.TipoIVA = tipoIVA
        Me.TipoRE = TipoRE
    End Sub
    ''' <summary>
    ''' Only stores the total; no quota is computed until CalculaSobreTotal runs.
    ''' </summary>
    Public Sub New(ByVal Total As Decimal, ByVal tipoIVA As Decimal, ByVal TipoRE As Decimal)
        Me.TipoIVA = tipoIVA
        Me.TipoRE = TipoRE
        Me.TOTAL = Total
    End Sub

    Public Property TipoIVA() As Decimal
        Get
            Return PIVA
        End Get
        Set(ByVal Value As Decimal)
            PIVA = Value
            mI = Impuestos.nBase + TipoIVA
        End Set
    End Property
    Public Property TipoRE() As Decimal
        Get
            Return pRE
        End Get
        Set(ByVal Value As Decimal)
            pRE = Value
            mR = Impuestos.nBase + TipoRE
        End Set
    End Property
    Public Property CuotaIVA() As Decimal
        Get
            Return pCuotaIVA
        End Get
        Set(ByVal Value As Decimal)
            pCuotaIVA = Value
        End Set
    End Property
    Public Property TipoRetencion() As Decimal
        Get
            Return pRetencion
        End Get
        Set(ByVal Value As Decimal)
            pRetencion = Value
        End Set
    End Property
    Public Property CuotaRE() As Decimal
        Get
            Return pCuotaRE
        End Get
        Set(ByVal Value As Decimal)
            pCuotaRE = Value
        End Set
    End Property
    Public Property TOTAL() As Decimal
        Get
            Return pTotal
        End Get
        Set(ByVal Value As Decimal)
            pTotal = Value
        End Set
    End Property
    Public Property Base() As Decimal
        Get
            Return pBase
        End Get
        Set(ByVal Value As Decimal)
            pBase = Value
        End Set
    End Property
    Public Property AplicarRetencion() As Boolean
        Get
            Return _AplicarRET
        End Get
        Set(ByVal Value As Boolean)
            _AplicarRET = Value
        End Set
    End Property


    ''' <summary>
    ''' Only CalculaSobreBase writes this value; CalculaSobreTotal ignores retention and leaves it
    ''' unchanged.
    ''' </summary>
    Public ReadOnly Property CuotaRetencion() As Decimal
        Get
            Return pCuotaRET
        End Get
    End Property

    ''' <summary>
    ''' Each quota is the total times its own rate over 100 plus both rates. For example, total
    ''' 126.20 at IVA 21 and RE 5.2 gives 126.20×21/126.2 = 21.00 and 126.20×5.2/126.2 = 5.20, which
    ''' leaves a base of 100.00. The base is taken as the remainder after the rounded quotas, so
    ''' base plus quotas equals the total.
    ''' </summary>
    Public Function CalculaSobreTotal(ByVal TOTAL As Decimal) As Decimal
        Me.TOTAL = TOTAL
        If mI > 0 Then
            Me.CuotaIVA = CDec(Me.TOTAL * TipoIVA) / (mI + TipoRE)
            Me.CuotaIVA = Monedas.Redondear(Me.CuotaIVA, Me.Decimales)
        Else
            Me.CuotaIVA = 0
        End If
        If mR > 0 Then
            Me.CuotaRE = CDec(pTotal * TipoRE) / (mR + TipoIVA)
            Me.CuotaRE = Monedas.Redondear(Me.CuotaRE, Me.Decimales)
        Else
            Me.CuotaRE = 0
        End If

        Me.Base = (Me.TOTAL - Me.CuotaIVA - Me.CuotaRE)

    End Function
    ''' <summary>
    ''' Same steps as the overload above, but it uses the TOTAL already stored.
    ''' </summary>
    Public Function CalculaSobreTotal() As Decimal

        If mI > 0 Then
            Me.CuotaIVA = CDec(Me.TOTAL * TipoIVA) / (mI + TipoRE)
            Me.CuotaIVA = Monedas.Redondear(Me.CuotaIVA, Me.Decimales)
        Else
            Me.CuotaIVA = 0
        End If
        If mR > 0 Then
            Me.CuotaRE = CDec(pTotal * TipoRE) / (mR + TipoIVA)
            Me.CuotaRE = Monedas.Redondear(Me.CuotaRE, Me.Decimales)
        Else
            Me.CuotaRE = 0
        End If

        Me.Base = (Me.TOTAL - Me.CuotaIVA - Me.CuotaRE)

    End Function
    ''' <summary>
    ''' Applies each rate to the stored base over 100, and retention is subtracted only when
    ''' AplicarRetencion is True. For example, base 100 at IVA 21, RE 0 and retention 15 gives 21.00
    ''' and 15.00, so the total is 100 − 15 + 21 = 106.00.
    ''' </summary>
    Public Function CalculaSobreBase() As Decimal
        '%IVA
        Me.CuotaIVA = CDec(Me.Base * TipoIVA) / Impuestos.nBase
        Me.CuotaIVA = Monedas.Redondear(Me.CuotaIVA, Me.Decimales)

        '%RE
        Me.CuotaRE = CDec(Me.Base * TipoRE) / Impuestos.nBase
        Me.CuotaRE = Monedas.Redondear(Me.CuotaRE, Me.Decimales)

        If Me.AplicarRetencion = True Then
            Me.pCuotaRET = CDec(Me.Base * Me.TipoRetencion) / Impuestos.nBase
            Me.pCuotaRET = Monedas.Redondear(Me.pCuotaRET, Me.Decimales)
        Else
            Me.pCuotaRET = 0
        End If

        Me.TOTAL = Me.Base - Me.pCuotaRET + Me.CuotaIVA + Me.CuotaRE
    End Function

    ''' <summary>
    ''' Stores BaseImp first, then runs the same steps as the parameterless overload.
    ''' </summary>
    Public Function CalculaSobreBase(ByVal BaseImp As Decimal) As Decimal
        Me.Base = BaseImp
        Me.CuotaIVA = CDec(Me.Base * TipoIVA) / Impuestos.nBase
        Me.CuotaIVA = Monedas.Redondear(Me.CuotaIVA, Me.Decimales)

        Me.CuotaRE = CDec(Me.Base * TipoRE) / Impuestos.nBase
        Me.CuotaRE = Monedas.Redondear(Me.CuotaRE, Me.Decimales)

        If Me.AplicarRetencion = True Then
            Me.pCuotaRET = CDec(Me.Base * Me.TipoRetencion) / Impuestos.nBase
            Me.pCuotaRET = Monedas.Redondear(Me.pCuotaRET, Me.Decimales)
        Else
            Me.pCuotaRET = 0
        End If

        Me.TOTAL = Me.Base - Me.pCuotaRET + Me.CuotaIVA + Me.CuotaRE
    End Function

End Class
End Namespace
