' Holds one article row as public fields. PrecioConIVA looks up the rate for the TipoIVARep code
' through TiposIVA, has Impuestos add that rate to PVP, and returns the resulting total.
Imports TablasAPP.JR.Tablas

Namespace Registros
Public Structure Articulo
    Public CodArticulo As String
    Public CodFamilia As String
    Public Descripcion As String
    Public Tipo As String
    Public PrecioCoste As Decimal
    Public TipoIVASop As Integer
    Public TipoIVARep As Integer
    Public Incremento As Decimal
    Public TipoIncremento As Double
    Public BaseImponible As Decimal
    Public PVP As Decimal

    Public Function PrecioConIVA() As Decimal

        Dim iva As New TiposIVA

        iva.BuscarPorCP(TipoIVARep)

        ' The single-rate constructor sets RE to 0, so the result is PVP plus its IVA quota alone.
        ' For example, PVP 10 at rate 21 gives 10 + 2.10 = 12.10.
        Dim impuesto = New TablasAPP.Impuestos(iva.TipoIVA)
        impuesto.Base = PVP
        impuesto.CalculaSobreBase()

        Return impuesto.TOTAL

    End Function


    Public Overrides Function ToString() As String
        Return Descripcion
    End Function
End Structure
End Namespace
