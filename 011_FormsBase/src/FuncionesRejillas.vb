Imports TablasAPP.JR.Tablas

Public Class FuncionesRejillas

    ''' <summary>
    ''' Sets Valor1 in every column of row Fila whose DataType is exactly Tipo1. The check is an
    ''' identity test on Type, so derived or nullable types do not match. Column 0 is never touched
    ''' because the loop starts at 1.
    ''' </summary>
    Public Shared Sub InicializarFilaRejillaDec(ByRef REJ As C1.Win.C1FlexGrid.C1FlexGrid, ByVal Fila As Integer, ByVal Tipo1 As System.Type, ByVal Valor1 As Object)
        Dim n As Integer = 0
        For n = 1 To REJ.Cols.Count - 1
            If REJ.Cols(n).DataType Is Tipo1 Then
                REJ(Fila, n) = Valor1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills a grid row from a product found by code or EAN. It returns False and leaves the row
    ''' untouched when the product is not found. Column 1 is set by index and the rest by column
    ''' name.
    ''' </summary>
    Public Shared Function PonerProductoFilaRejilla(ByRef F As C1.Win.C1FlexGrid.Row, ByVal Codigo As String, ByVal Cantidad As Integer, ByVal Proveedor As String, Optional ByVal Compra As Boolean = False) As Boolean

        Dim P As New Productos
        If P.BuscarCodigo_O_EAN(Codigo) = False Then
            Return False
        End If

        F.Item(1) = P.Codigo
        F.Item("Descripcion") = P.DescripcionProducto
        F.Item("Precio") = 0
        F.Item("Cantidad") = Cantidad
        F.Item("Imprimir") = True
        F.Item("ImprimirPrecios") = True
        F.Item("Tipo") = P.Tipo
        F.Item("TipoServicio") = ""

        ' Sales start from the product's sale price, while purchases start at zero.
        If Compra = False Then
            F.Item("Precio") = P.PrecioVenta
        Else
            F.Item("Precio") = 0
        End If

        ' The VAT rate comes from the product's TipoIVARepercutido through TiposIVA.BuscarPorCP.
        Dim T As New TiposIVA
        T.BuscarPorCP(P.TipoIVARepercutido)
        F.Item("TipoIVA") = T.TipoIVA

        F.Item("TipoDTO") = 0

        ' When a supplier is given and the supplier/product pair exists, the supplier's last
        ' purchase price, reference and discount replace the values set above. This also happens
        ' when Compra is False.
        If Proveedor.Length > 0 Then
            Dim PP As New Productos_Proveedores
            If PP.BuscarPar(Proveedor, Codigo) = True Then
                F.Item("Precio") = PP.PrecioUltimaCompra
                F.Item("CodProdServPro") = PP.ReferenciaProveedor
                F.Item("TipoDto") = PP.Descuento
            End If

        End If

        ' Recalculates discount, base, VAT and total so the row is consistent when the function
        ' returns.
        SumaLineaRejillaDescuento(F)

        Return True
    End Function

#Region "Suma por lineas"
    ''' <summary>
    ''' With DesdeTotal, the unit price is worked back from TOTAL; otherwise the amount is worked
    ''' forward from Precio. The price is stored without sign, and the sign of Cantidad sets the
    ''' sign of Importe/TOTAL. Example: TOTAL 30 with Cantidad -3 gives Precio -10 and Importe 30,
    ''' which becomes -30, and Precio is stored as 10. Cantidad 0 with DesdeTotal throws a division
    ''' by zero. Base and VAT are then split out of the total by CalculaSobreTotal.
    ''' </summary>
    Public Shared Sub SumaLineaRejilla(ByRef F As C1.Win.C1FlexGrid.Row, ByVal DesdeTotal As Boolean)
        Dim Cantidad As Integer = CInt(F.Item("Cantidad"))
        Dim Iva As New Financieras.Impuestos(CDec(F.Item("TipoIVA")))
        Dim Importe As Decimal = 0
        Dim Precio As Decimal = 0

        If DesdeTotal Then
            Precio = CDec(F.Item("TOTAL")) / Cantidad
            Importe = Math.Abs(CDec(Precio * Cantidad))
        Else
            Precio = CDec(F.Item("Precio"))
            Importe = Math.Abs(Cantidad) * CDec(F.Item("Precio"))
        End If

        F.Item("Precio") = Math.Abs(Precio)

        If Cantidad < 0 Then
            Importe = Importe * (-1)
        End If
        F.Item("Importe") = Importe
        F.Item("TOTAL") = Importe

        Iva.TOTAL = Importe
        Iva.CalculaSobreTotal()

        F.Item("BaseImponible") = Iva.Base
        F.Item("CuotaIVA") = Iva.CuotaIVA

    End Sub

    ''' <summary>
    ''' Goes the other way from SumaLineaRejilla: BaseImponible is the input, and CuotaIVA and Total
    ''' are derived from it.
    ''' </summary>
    Public Shared Sub SumaLineaRejillaGasto(ByRef F As C1.Win.C1FlexGrid.Row)


        Dim Iva As New Financieras.Impuestos(CDec(F.Item("TipoIVA")))

        Dim B As Decimal = CDec(F.Item("BaseImponible"))
        Iva.Base = B

        Iva.CalculaSobreBase()
        F.Item("CuotaIVA") = Iva.CuotaIVA
        F.Item("Total") = Iva.TOTAL

    End Sub
   
    ''' <summary>
    ''' Cantidad is kept as Decimal, and VAT works with 4 decimals. Importe and Descuento are stored
    ''' positive; only the base is negated for negative quantities. Example: Precio 12.50, Cantidad
    ''' -2, TipoDTO 10 gives Importe 25, Descuento 2.50 and base -22.50, from which CalculaSobreBase
    ''' derives cuota and total.
    ''' </summary>
    Public Shared Sub SumaLineaRejillaDescuento(ByRef F As C1.Win.C1FlexGrid.Row)
        Dim Cantidad As Decimal = CDec(F.Item("Cantidad"))
        Dim Iva As New Financieras.Impuestos(CDec(F.Item("TipoIVA")))
        Iva.NumeroDecimales = 4

        Dim Importe As Decimal = 0
        Dim Descuento As Decimal

        Dim Precio As Decimal = 0

        Precio = Math.Abs(CDec(F.Item("Precio")))
        Importe = Math.Abs(CDec(Precio * Cantidad))

        Descuento = Financieras.Descuentos.ImporteDescuento(Importe, CDec(F.Item("TipoDTO")))

        F.Item("Precio") = Precio
        F.Item("Descuento") = Descuento
        F.Item("Importe") = Importe


        Iva.Base = Importe - Descuento
        If Cantidad < 0 Then
            Iva.Base = Iva.Base * (-1)
        End If

        Iva.CalculaSobreBase()
        F.Item("BaseImponible") = Iva.Base
        F.Item("CuotaIVA") = Iva.CuotaIVA
        F.Item("Total") = Iva.TOTAL

    End Sub

    ''' <summary>
    ''' Same steps as SumaLineaRejillaDescuento, except that Cantidad goes through CInt, so
    ''' fractions are rounded to a whole number. VAT also keeps the Impuestos default number of
    ''' decimals instead of 4.
    ''' </summary>
    Public Shared Sub SumaLineaRejillaDescuento2(ByRef F As C1.Win.C1FlexGrid.Row)
        Dim Cantidad As Integer = CInt(F.Item("Cantidad"))
        Dim Iva As New Financieras.Impuestos(CDec(F.Item("TipoIVA")))

        Dim Importe As Decimal = 0
        Dim Descuento As Decimal

        Dim Precio As Decimal = 0

        Precio = Math.Abs(CDec(F.Item("Precio")))
        Importe = Math.Abs(CDec(Precio * Cantidad))

        Descuento = Financieras.Descuentos.ImporteDescuento(Importe, CDec(F.Item("TipoDTO")))

        F.Item("Precio") = Precio
        F.Item("Descuento") = Descuento
        F.Item("Importe") = Importe


        Iva.Base = Importe - Descuento
        If Cantidad < 0 Then
            Iva.Base = Iva.Base * (-1)
        End If

        Iva.CalculaSobreBase()
        F.Item("BaseImponible") = Iva.Base
        F.Item("CuotaIVA") = Iva.CuotaIVA
        F.Item("Total") = Iva.TOTAL

    End Sub
#End Region

#Region "Suma por rejilla"
    ''' <summary>
    ''' Rows run from 1 to Count-2, which skips row 0 and the last row, the one kept for entering
    ''' new lines. When lTipoRet is given and retention applies, the total is rebuilt as base minus
    ''' retention plus VAT instead of using the TOTAL column. Example: base 100, VAT 21 and TipoRet
    ''' 15 give a retention of 15.00 and a total of 106.00. With AplicarRetencion True, lRetencion
    ''' must also be passed.
    ''' </summary>
    Public Shared Sub SumaRejilla(ByVal rejilla As C1.Win.C1FlexGrid.C1FlexGrid, ByRef base As Windows.Forms.Label, ByRef IVA As Windows.Forms.Label, ByRef TOTAL As Windows.Forms.Label, Optional ByVal TipoRet As Decimal = 0, Optional ByVal AplicarRetencion As Boolean = False, Optional ByRef lTipoRet As Windows.Forms.Label = Nothing, Optional ByRef lRetencion As Windows.Forms.Label = Nothing)

        Dim Ib As Decimal
        Dim Ic As Decimal
        Dim Tt As Decimal
        Dim Iret2 As Decimal

        For n As Integer = 1 To rejilla.Rows.Count - 2
            Ib += CDec(rejilla.Item(n, "BaseImponible"))
            Ic += CDec(rejilla.Item(n, "CuotaIVA"))
            Tt += CDec(rejilla.Item(n, "TOTAL"))
        Next

        base.Text = Ib.ToString(Formato.Decimales) & " €"
        IVA.Text = Ic.ToString(Formato.Decimales) & " €"

        If IsNothing(lTipoRet) Then
            TOTAL.Text = Tt.ToString(Formato.Decimales) & " €"
        Else
            'Si esta marcada la opcion de Aplicar Retencion
            If AplicarRetencion = False Then
                lTipoRet.Text = "- Ret 0 %:"
                lRetencion.Text = "0,00 €"

                TOTAL.Text = Tt.ToString(Formato.Decimales) & " €"
            Else
                Iret2 = Financieras.Descuentos.ImporteDescuento(Ib, CDec(TipoRet))

                lTipoRet.Text = "- Ret " & TipoRet.ToString(Formato.Enteros) & " %:"
                lRetencion.Text = Iret2.ToString(Formato.Decimales) & " €"


                TOTAL.Text = (Ib - Iret2 + Ic).ToString(Formato.Decimales) & " €"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Unlike SumaRejilla, the last row is included. There is no check that lTipoRet is Nothing, so
    ''' both retention labels must be passed whenever AplicarRetencion is True.
    ''' </summary>
    Public Shared Sub SumaRejillaSinAddNew(ByVal rejilla As C1.Win.C1FlexGrid.C1FlexGrid, ByRef base As Windows.Forms.Label, ByRef IVA As Windows.Forms.Label, ByRef TOTAL As Windows.Forms.Label, Optional ByVal TipoRet As Decimal = 0, Optional ByVal AplicarRetencion As Boolean = False, Optional ByRef lTipoRet As Windows.Forms.Label = Nothing, Optional ByRef lRetencion As Windows.Forms.Label = Nothing)

        Dim Ib As Decimal
        Dim Ic As Decimal
        Dim Tt As Decimal
        Dim Iret2 As Decimal

        For n As Integer = 1 To rejilla.Rows.Count - 1
            Ib += CDec(rejilla.Item(n, "BaseImponible"))
            Ic += CDec(rejilla.Item(n, "CuotaIVA"))
            Tt += CDec(rejilla.Item(n, "TOTAL"))
        Next

        base.Text = Ib.ToString(Formato.Decimales) & " €"
        IVA.Text = Ic.ToString(Formato.Decimales) & " €"

        'Si esta marcada la opcion de Aplicar Retencion
        If AplicarRetencion = False Then
            TOTAL.Text = Tt.ToString(Formato.Decimales) & " €"
        Else
            Iret2 = Financieras.Descuentos.ImporteDescuento(Ib, CDec(TipoRet))

            lTipoRet.Text = "- Ret " & TipoRet.ToString(Formato.Enteros) & " %:"
            lRetencion.Text = Iret2.ToString(Formato.Decimales) & " €"

            TOTAL.Text = (Ib - Iret2 + Ic).ToString(Formato.Decimales) & " €"
        End If

    End Sub

    ''' <summary>
    ''' Suma La rejilla sin tener en cuenta los IVA para TPV y HOSTELERIA
    ''' </summary>
    ''' <param name="rejilla"></param>
    ''' <param name="TOTAL"></param>
    ''' <remarks></remarks>
    Public Shared Sub SumaRejillaTPV(ByVal rejilla As C1.Win.C1FlexGrid.C1FlexGrid, ByRef TOTAL As Windows.Forms.Label)

        Dim Ib As Decimal
        Dim Ic As Decimal
        Dim Tt As Decimal

        For n As Integer = 1 To rejilla.Rows.Count - 1
            Ib += CDec(rejilla.Item(n, "BaseImponible"))
            Ic += CDec(rejilla.Item(n, "CuotaIVA"))
            Tt += CDec(rejilla.Item(n, "TOTAL"))
        Next

        ' Only the TOTAL column decides the result, and no currency suffix is added here.
        TOTAL.Text = Tt.ToString(Formato.Decimales)

    End Sub
#End Region

End Class
