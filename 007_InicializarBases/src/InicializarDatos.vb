Imports ElreVo.BD
Imports TablasAPP.JR.Tablas

''' <summary>
''' Wipes the IFISIO database's working data. It connects, deletes clients, calls BorrarCP on the
''' agendas table with 2, and then empties each table in a fixed list.
''' </summary>
Public Class InicializarDatos
    Public Sub New(ByVal RutaServidor As String)
    End Sub

    Public Sub Inicializar()
        ' The connection is opened before any table object is created, as the server
        ' Main.Servidor, database IFISIO and user sa on FuncionesBD.ConexionSQL.
        FuncionesBD.ConectarBD(Main.Servidor, "IFISIO", "sa", "<DB_PASSWORD>", FuncionesBD.ConexionSQL, False)

        Dim tabla As New TablasAPP.JR.Tablas.Clientes
        tabla.EliminarClientes()

        Dim tablaAgendas As New TablasAPP.JR.Tablas.Agendas
        tablaAgendas.BorrarCP(2)

        ' Tables are emptied in the order listed; Clientes is cleared here again even though
        ' EliminarClientes has already run above.
        Dim Tablas() As String = {"Clientes", "Acreedores", "Albaranes_Cab", "AlbaranesRecibidos_Cab", _
                                  "Almacenes_EST", "Almacenes_Existencias", "Almacenes_Inventarios_Lin", _
                                  "Almacenes_Inventarios", "Bonos", "Cajas_Cab", "CalendarioFestivos", _
                                  "Citas", "Citas_PacientesEspera", "ConfigListados_CAB", "ControlAsistencia", "CorreosEnviados_Cab", _
                                  "DocumentosInsertados", "EjerciciosRehab_Tablas", "FacturasEmitidas_Cab", _
                                  "FacturasProforma_Cab", "Gastos", "MensajesEnviados_Cab", "Notas", "Pedidos_Cab", _
                                  "PedidosProveedores_Cab", "Presupuestos_Cab", "Profesionales", _
                                  "Profesionales_Agendas", "Profesionales_HorasLibres", "Profesionales_Vacaciones", _
                                  "Proveedores", "Tickets_Cab", "Historiales", "Visitas"}
        Dim nombreTabla As String

        ' Every table is cleared through the same Clientes instance's BorrarTabla. An exception on
        ' one table is swallowed, so the loop always goes on to the next and a failure leaves no
        ' trace.
        For Each nombreTabla In Tablas
            Try
                tabla.BorrarTabla(nombreTabla)
            Catch ex As Exception

            End Try
        Next
    End Sub

End Class
