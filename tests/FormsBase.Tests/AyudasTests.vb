Imports System.Drawing
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports FormsBase
Imports FormsBase.Financieras

' L24 money and tax helpers, L25 date, format, image and small helpers, under the suite's culture.
Public Class AyudasTests
    Implements IDisposable

    ''' <summary>
    ''' The caller's culture is captured at construction and put back in Dispose, because the
    ''' constructor switches each test to es-ES.
    ''' </summary>
    Private ReadOnly cultura As CultureInfo = Thread.CurrentThread.CurrentCulture

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("es-ES")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Thread.CurrentThread.CurrentCulture = cultura
    End Sub

    <Fact>
    Public Sub L24_MoneyAndTaxHelpers_WithRealValues()
        Dim imp As New Impuestos(21D, 5.2D) With {.AplicarRetencion = True, .TipoRetencion = 15D}
        ' On a base of 100 with 21% VAT, a 5.2% surcharge and 15% withholding: 100 + 21 + 5.2 − 15
        ' = 111.2.
        imp.CalculaSobreBase(100D)
        Assert.Equal({21D, 5.2D, 15D, 111.2D}, {imp.CuotaIVA, imp.CuotaRE, imp.CuotaRetencion, imp.TOTAL})
        Dim total As New Impuestos(21D)
        ' Works back from the total: 121 / 1.21 gives a base of 100 and 21 of VAT.
        total.CalculaSobreTotal(121D)
        Assert.Equal({100D, 21D}, {total.Base, total.CuotaIVA})
        Dim conRecargo As New Impuestos(21D, 5.2D)
        ' With the surcharge the total is divided by 1.262, so 126.2 gives a base of 100.
        conRecargo.CalculaSobreTotal(126.2D)
        Assert.Equal({100D, 21D, 5.2D}, {conRecargo.Base, conRecargo.CuotaIVA, conRecargo.CuotaRE})
        Assert.Equal(20D, Descuentos.ImporteDescuento(200D, 10D))
        ' CalculaIncremento adds 25% to 80, which is 20; CalculaMargen gives 20 over 80 as 25%;
        ' CalculaPorcentaje gives 50 of 200 as 25%, and it gives 50% for large integer arguments
        ' too.
        Assert.Equal(20D, Margenes.CalculaIncremento(80D, 25D))
        Assert.Equal(25D, Margenes.CalculaMargen(80D, 20D))
        Assert.Equal(25D, Porcentajes.CalculaPorcentaje(200D, 50D))
        Assert.Equal(50D, Porcentajes.CalculaPorcentaje(100000000, 50000000))
        ' 2.345 rounds to 2.35, so the midpoint goes away from zero; rounding to even would give
        ' 2.34.
        Assert.Equal(2.35D, Monedas.Redondear(2.345D, 2))
        ' At 166.386 pesetas to the euro, 16639 / 166.386 ≈ 100.002, which rounds to 100; 100 ×
        ' 166.386 = 16638.6, which rounds to 16639.
        Assert.Equal(100D, Monedas.Euros(16639))
        Assert.Equal(16639, Monedas.Pesetas(100D))
        ' "12.5" is read with a point as the decimal separator, even though es-ES uses the point
        ' to group thousands.
        Assert.Equal(12.5D, Conversion.NumeroDecimal("12.5"))
        Assert.Equal("doce euros con cincuenta centimos", New NumLetra().NumeroEnLetra(12.5))
        Assert.Equal("treinta y cinco", New NumLetra().NumeroEnLetra(35.0))
        Assert.Equal("setecientos", New NumLetra().NumeroEnLetra(700.0))
        ' The check digits for bank and branch 21000418 with account 0200051332 are "45"; the
        ' three-argument overload checks a given pair against them.
        Assert.Equal("45", CuentasBancarias.CalcularDC("21000418", "0200051332"))
        Assert.True(CuentasBancarias.CalcularDC("21000418", "0200051332", "45"))
    End Sub

    <Fact>
    Public Sub Impuestos_NegativeBase_CreditNote_KeepsEverySign()
        Dim imp As New Impuestos(21D, 5.2D) With {.AplicarRetencion = True, .TipoRetencion = 15D}
        imp.CalculaSobreBase(-100D)
        ' A negative base keeps the minus sign on every amount, including the withholding.
        Assert.Equal({-21D, -5.2D, -15D, -111.2D}, {imp.CuotaIVA, imp.CuotaRE, imp.CuotaRetencion, imp.TOTAL})
        ' The overload without an argument calculates from the Base property that was already set.
        imp.Base = -100D
        imp.CalculaSobreBase()
        Assert.Equal({-21D, -5.2D, -111.2D}, {imp.CuotaIVA, imp.CuotaRE, imp.TOTAL})
    End Sub

    <Fact>
    Public Sub L25_DateFormatImageAndSmallHelpers()
        ' ComponerFecha takes the date from its first argument and the time of day from its
        ' second.
        Assert.Equal(#3/10/2024 9:30:15 AM#, FuncionesFH.ComponerFecha(#3/10/2024#, #1/1/2000 9:30:15 AM#, True))
        Assert.Equal(#3/10/2024 9:30:15 AM#, Funciones.ComponerFecha(#3/10/2024#, #1/1/2000 9:30:15 AM#))
        Assert.Equal("Domingo", FuncionesFH.DiaSemanaTexto(#3/10/2024#.DayOfWeek))
        ' Sunday 10 March 2024 maps to Monday 4 March, so weeks start on Monday.
        Assert.Equal(#3/4/2024#, Funciones.Fechas.LunesDeFecha(#3/10/2024#))
        ' Under es-ES, Formato.Decimales gives a point between thousands and a comma before the
        ' two decimals.
        Assert.Equal("1.234,50", 1234.5D.ToString(Formato.Decimales))
        Assert.Equal("10/03/2024 09:30", #3/10/2024 9:30:00 AM#.ToString(Formato.FechaCortaHora))
        ' Fitting 1000×333 into 200×200 scales by 0.2, which gives 200×66.6, rounded to 67.
        Assert.Equal(New Size(200, 67), FuncionesImagen.TamañoProporcional(New Size(1000, 333), New Size(200, 200)))
        ' 400×800 into 100×100 is limited by height: 100/800 = 0.125, which gives 50×100.
        Using img As Image = FuncionesImagen.ReducirProporcional(New Bitmap(400, 800), New Size(100, 100))
            Assert.Equal(New Size(50, 100), img.Size)
        End Using
        ' 100×100 into 200×80 is limited by height: a factor of 0.8 gives 80×80.
        Using img As Image = FuncionesImagen.ReducirProporcional(New Bitmap(100, 100), New Size(200, 80), True)
            Assert.Equal(New Size(80, 80), img.Size)
        End Using
        Assert.True(Funciones.Validar.CuentaEMail("pepe@empresa.com"))
        Assert.False(Funciones.Validar.CuentaEMail("pepe.empresa.com"))

        Using arbol As New TreeView
            ' Nodes are found by key; the third argument of Add names the parent's key, an unknown
            ' key gives Nothing, and Remove takes the node off the tree.
            Dim nodos As New JR.Extras.DictionaryTreeNodes(arbol)
            nodos.Add("pac", New TreeNode("Pacientes"))
            nodos.Add("his", New TreeNode("Historiales"), "pac")
            Assert.Equal("Historiales", nodos("pac").Nodes(0).Text)
            Assert.Null(nodos("nada"))
            nodos.Remove("his")
            Assert.Empty(nodos("pac").Nodes)
            nodos.Remove("pac")
            Assert.Empty(arbol.Nodes)
        End Using
    End Sub
End Class
