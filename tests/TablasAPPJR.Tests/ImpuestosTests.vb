' L46: tax arithmetic on amounts (TablasAPP.Impuestos), rounding through the shared Monedas.
Public Class ImpuestosTests

    <Fact>
    Public Sub L46_FromBase_AddsVatSurchargeAndTakesOffWithholding()
        ' A VAT rate of 21 and a surcharge rate of 5.2 are passed to the constructor.
        Dim imp As New TablasAPP.Impuestos(21D, 5.2D)
        imp.TipoRetencion = 15D
        imp.AplicarRetencion = True
        imp.CalculaSobreBase(100D)
        Assert.Equal(21D, imp.CuotaIVA)
        Assert.Equal(5.2D, imp.CuotaRE)
        Assert.Equal(15D, imp.CuotaRetencion)
        ' The total is 100 + 21 + 5.2 - 15 = 111.2: withholding is subtracted and the surcharge is
        ' added.
        Assert.Equal(111.2D, imp.TOTAL)
    End Sub

    <Fact>
    Public Sub FromTotal_RoundsTheQuotaHalfUp_AndBaseTakesTheRest()
        Dim imp As New TablasAPP.Impuestos(21D)
        imp.CalculaSobreTotal(10D)            ' 10 * 21 / 121 = 1.7355...
        Assert.Equal(1.74D, imp.CuotaIVA)
        ' The 1.7355 rounds up to 1.74, and the base takes the rest: 10 - 1.74 = 8.26.
        Assert.Equal(8.26D, imp.Base)
    End Sub

    <Fact>
    Public Sub FromTotal_WithSurcharge_SplitsOverBothRates()
        Dim imp As New TablasAPP.Impuestos(21D, 5.2D)
        ' The total is divided by 1 + 0.21 + 0.052: 126.2 / 1.262 = 100.
        imp.CalculaSobreTotal(126.2D)
        Assert.Equal({100D, 21D, 5.2D}, {imp.Base, imp.CuotaIVA, imp.CuotaRE})
    End Sub

    <Fact>
    Public Sub CreditNote_NegativeBase_GivesNegativeVatAndTotal()
        Dim imp As New TablasAPP.Impuestos(21D, 0D)
        imp.CalculaSobreBase(-100D)
        Assert.Equal(-21D, imp.CuotaIVA)
        ' A negative base keeps its sign all the way through: -100 gives -21 VAT and -121 in
        ' total.
        Assert.Equal(-121D, imp.TOTAL)
    End Sub
End Class
