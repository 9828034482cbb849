Namespace Ventas.Elrevo3
Partial Public Class Facturas
	''' <summary>
	''' The patient and history the invoice was made for, in the gap between the customer box
	''' (down to 95 mm) and the line headings (145 mm): the invoice's Paciente looked up in
	''' Clientes, its Historial looked up in Historiales and its ParteReferencia. Each is left out
	''' when the invoice has none or it is not found.
	''' </summary>
	Private Sub ImprimirPacienteHistorial(ByRef G As Graphics)
		Dim Y As Integer = Yini + 100
		Dim PACIENTE As New TablasAPP.JR.Tablas.Clientes
		If CAB.Paciente.Length > 0 AndAlso PACIENTE.BuscarPorCP(CAB.Paciente) Then
			G.DrawString("Paciente: " & PACIENTE.Apellidos & ", " & PACIENTE.Nombre, FontCliente, Brushes.Black, Xini + 10, Y)
			Y += 5
		End If
		Dim HISTORIAL As New TablasAPP.JR.Tablas.Historiales
		If CAB.Historial.Length > 0 AndAlso HISTORIAL.BuscarPorCP(CAB.Historial) Then
			G.DrawString("Historial: " & HISTORIAL.Descripcion, FontCliente, Brushes.Black, Xini + 10, Y)
			Y += 5
		End If
		If CAB.ParteReferencia.Length > 0 Then G.DrawString("Ref: " & CAB.ParteReferencia, FontCliente, Brushes.Black, Xini + 10, Y)
	End Sub
End Class
End Namespace
