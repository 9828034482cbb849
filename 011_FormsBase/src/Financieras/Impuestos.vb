' Computes VAT, surcharge and withholding amounts, either forward from a taxable base or backward
' from a gross total. TOTALES is a plain holder that derives only the withholding and the grand
' total from amounts the caller has filled in. Impuestos keeps rates and results in properties.
' Setting TipoIVA or TipoRE also refreshes the 100-plus-rate factors that the backward calculation
' tests, so rates must be set before CalculaSobreTotal is called. Every amount is rounded with
' Monedas.Redondear.
Option Explicit On
Option Strict On

Namespace Financieras
Public Structure TOTALES
    Dim BaseImp As Decimal
    Dim CuotaIVA As Decimal
    Dim CuotaRE As Decimal
    Dim TOTAL As Decimal
    Dim TipoRET As Decimal
    Dim CuotaRET As Decimal

    ''' <summary>
    ''' Withholding is base × rate / 100, rounded and subtracted, while both quotas are added: base
    ''' 100, rate 15, VAT 21 and no surcharge give 15.00 withheld and a total of 106.00.
    ''' </summary>
    Public Sub CalcularRetencion(Optional ByVal Decimales As Integer = 2)
        CuotaRET = BaseImp * TipoRET / 100
        CuotaRET = Monedas.Redondear(CuotaRET, Decimales)
        TOTAL = BaseImp - CuotaRET + CuotaIVA + CuotaRE
    End Sub
    ''' <summary>
    ''' TipoRET is left as it is, so a reset structure keeps its withholding rate for the next
    ''' calculation.
    ''' </summary>
    Public Sub Reset()
        BaseImp = 0
        CuotaRE = 0
        CuotaRET = 0
        CuotaIVA = 0
        TOTAL = 0
    End Sub

End Structure

Public Class Impuestos
    Private PIVA, pRE As Decimal
    ''' <summary>
    ''' Number of decimals passed to every rounding in Impuestos.
    ''' </summary>
    Private Decimales As Integer = 2 'Valor por defecto
    Dim pCuotaIVA, pCuotaRE, pBase, pTotal, pRetencion, pCuotaRET As Decimal

    ''' <summary>
    ''' mI and mR hold 100 plus the VAT and surcharge rates and change only through the TipoIVA and
    ''' TipoRE setters. Under the parameterless constructor both stay 0, so CalculaSobreTotal yields
    ''' zero quotas until a rate is set.
    ''' </summary>
    Dim mI, mR As Decimal
    Private Const nBase As Decimal = 100
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Also fixes the surcharge at 0, which through its setter still sets mR to 100.
    ''' </summary>
    Public Sub New(ByVal tipoIVA As Decimal)
        Me.TipoIVA = tipoIVA
        TipoRE = 0
        mI = nBase + Me.TipoIVA
    End Sub

    Public Sub New(ByVal tipoIVA As Decimal, ByVal TipoRE As Decimal)
        Me.TipoIVA = tipoIVA
        Me.TipoRE = TipoRE
    End Sub

    ''' <summary>
    ''' The total is only stored, not split; the parameterless CalculaSobreTotal works from it.
    ''' </summary>
    Public Sub New(ByVal Total As Decimal, ByVal tipoIVA As Decimal, ByVal TipoRE As Decimal)
        Me.TipoIVA = tipoIVA
        Me.TipoRE = TipoRE
        Me.TOTAL = Total
    End Sub

    Public Property NumeroDecimales() As Integer
        Get
            Return Decimales
        End Get
        Set(ByVal value As Integer)
            Decimales = value
        End Set
    End Property

    Public Property TipoIVA() As Decimal
        Get
            Return PIVA
        End Get
        Set(ByVal Value As Decimal)
            PIVA = Value
            mI = nBase + TipoIVA
        End Set
    End Property

    Public Property TipoRE() As Decimal
        Get
            Return pRE
        End Get
        Set(ByVal Value As Decimal)
            pRE = Value
            mR = nBase + TipoRE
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
        Set(ByVal value As Decimal)
            pRetencion = value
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

    Private _AplicarRET As Boolean = False
    Public Property AplicarRetencion() As Boolean
        Get
            Return _AplicarRET
        End Get
        Set(ByVal value As Boolean)
            _AplicarRET = value
        End Set
    End Property

    ''' <summary>
    ''' Only CalculaSobreBase writes this amount; CalculaSobreTotal leaves it unchanged.
    ''' </summary>
    Public ReadOnly Property CuotaRetencion() As Decimal
        Get
            Return pCuotaRET
        End Get
    End Property

    ''' <summary>
    ''' The base is what remains after subtracting the rounded quotas, so base plus quotas equals
    ''' the total exactly; withholding plays no part here.
    ''' </summary>
    Public Function CalculaSobreTotal(ByVal TOTAL As Decimal) As Decimal
        Me.TOTAL = TOTAL

        ' Each quota is total × rate / (100 + VAT rate + surcharge rate): 121 at 21% VAT with no
        ' surcharge gives 21.00 VAT and a base of 100.
        If mI > 0 Then
            CuotaIVA = Me.TOTAL * TipoIVA / (mI + TipoRE)
            CuotaIVA = Monedas.Redondear(CuotaIVA, Decimales)
        Else
            CuotaIVA = 0
        End If

        If mR > 0 Then
            ' The surcharge shares the VAT denominator, 100 + surcharge + VAT; with a 0 rate it
            ' comes out 0 even though mR is 100.
            CuotaRE = pTotal * TipoRE / (mR + TipoIVA)
            CuotaRE = Monedas.Redondear(CuotaRE, Decimales)
        Else
            CuotaRE = 0
        End If

        Base = Me.TOTAL - CuotaIVA - CuotaRE
    End Function

    ''' <summary>
    ''' Works like the overload above but on the TOTAL already stored, for example by the
    ''' three-argument constructor.
    ''' </summary>
    Public Function CalculaSobreTotal() As Decimal
        If mI > 0 Then
            CuotaIVA = TOTAL * TipoIVA / (mI + TipoRE)
            CuotaIVA = Monedas.Redondear(CuotaIVA, Decimales)
        Else
            CuotaIVA = 0
        End If

        If mR > 0 Then
            CuotaRE = pTotal * TipoRE / (mR + TipoIVA)
            CuotaRE = Monedas.Redondear(CuotaRE, Decimales)
        Else
            CuotaRE = 0

        End If

        Base = TOTAL - CuotaIVA - CuotaRE
    End Function

    ''' <summary>
    ''' Forward calculation with each quota rounded on its own: base 100, VAT 21, surcharge 5.2 and
    ''' withholding 15 switched on give 100 − 15 + 21 + 5.20 = 111.20.
    ''' </summary>
    Public Function CalculaSobreBase() As Decimal
        CuotaIVA = Base * TipoIVA / 100
        CuotaIVA = Monedas.Redondear(CuotaIVA, Decimales)

        CuotaRE = Base * TipoRE / 100
        CuotaRE = Monedas.Redondear(CuotaRE, Decimales)

        ' Without AplicarRetencion the amount is reset to 0, so a rate left in TipoRetencion has
        ' no effect.
        If AplicarRetencion Then
            pCuotaRET = Base * TipoRetencion / 100
            pCuotaRET = Monedas.Redondear(pCuotaRET, Decimales)
        Else
            pCuotaRET = 0
        End If

        TOTAL = Base - pCuotaRET + CuotaIVA + CuotaRE
    End Function

    ''' <summary>
    ''' Stores the given base first, then proceeds like the parameterless overload.
    ''' </summary>
    Public Function CalculaSobreBase(ByVal BaseImp As Decimal) As Decimal
        Base = BaseImp
        CuotaIVA = Base * TipoIVA / 100
        CuotaIVA = Monedas.Redondear(CuotaIVA, Decimales)

        CuotaRE = Base * TipoRE / 100
        CuotaRE = Monedas.Redondear(CuotaRE, Decimales)

        If AplicarRetencion Then
            pCuotaRET = Base * TipoRetencion / 100
            pCuotaRET = Monedas.Redondear(pCuotaRET, Decimales)
        Else
            pCuotaRET = 0
        End If

        TOTAL = Base - pCuotaRET + CuotaIVA + CuotaRE
    End Function

End Class
End Namespace
