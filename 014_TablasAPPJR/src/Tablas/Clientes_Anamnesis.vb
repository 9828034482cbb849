Namespace Tablas
    ''' <summary>
    ''' Medical history, one row per patient keyed by CodPaciente. Every other column is a free-text
    ''' section: family, perinatal, surgical, allergies, each body system, treatments and so on.
    ''' </summary>
    Public Class Clientes_Anamnesis
        Inherits ElreVo.BD.TablaBD_SQL
#Region "Declaraciones públicas"
        ''' <summary>
        ''' The value of ElreVo.BD.FuncionesBD.ConexionSQL is read when New runs and handed to the
        ''' base with the fixed table name, so every instance is bound to the same table and cannot
        ''' be pointed at another one from here.
        ''' </summary>
        Public Sub New()
            ' The table name passed here must be spelled the same as the table in SQL_Listado's
            ' From clause and its column prefixes, or the record object and the listing would
            ' refer to different tables.
            MyBase.New("Clientes_Anamnesis", ElreVo.BD.FuncionesBD.ConexionSQL)
        End Sub
        ''' <summary>
        ''' CodPaciente must stay the first column, index 0. CrearNuevo sets it by name and then
        ''' blanks fields by position from index 1 onward. If the code sat at any later index, that
        ''' loop would overwrite it with an empty string.
        ''' </summary>
        Public Property CodPaciente() As String
            Get
                ' Convert.ToString returns an empty string for Nothing or DBNull, so forms bound
                ' to these properties always get a string.
                Return Convert.ToString(MyBase.Campo("CodPaciente"))
            End Get
            Set(value As String)
                ' The value is handed to the base field unchanged, with no trimming, length check
                ' or case change, so "A01" and "a01 " are stored exactly as written.
                MyBase.Campo("CodPaciente") = value
            End Set
        End Property
        ''' <summary>
        ''' Each section property below follows this pattern. The getter and setter use the same
        ''' column-name literal, which has to match the column name in SQL_Listado exactly. If the
        ''' two literals ever differed, a value written through the property would not be the one
        ''' read back.
        ''' </summary>
        Public Property Familiares() As String
            Get
                Return Convert.ToString(MyBase.Campo("Familiares"))
            End Get
            Set(value As String)
                MyBase.Campo("Familiares") = value
            End Set
        End Property
        ''' <summary>
        ''' An untouched section reads as "" whether the column holds a null or the empty string
        ''' CrearNuevo wrote, so callers cannot tell those two states apart through these
        ''' properties.
        ''' </summary>
        Public Property Medicos() As String
            Get
                Return Convert.ToString(MyBase.Campo("Medicos"))
            End Get
            Set(value As String)
                MyBase.Campo("Medicos") = value
            End Set
        End Property
        Public Property Perinatales() As String
            Get
                Return Convert.ToString(MyBase.Campo("Perinatales"))
            End Get
            Set(value As String)
                MyBase.Campo("Perinatales") = value
            End Set
        End Property
        Public Property Patologicos() As String
            Get
                Return Convert.ToString(MyBase.Campo("Patologicos"))
            End Get
            Set(value As String)
                MyBase.Campo("Patologicos") = value
            End Set
        End Property
        Public Property Hospitalarios() As String
            Get
                Return Convert.ToString(MyBase.Campo("Hospitalarios"))
            End Get
            Set(value As String)
                MyBase.Campo("Hospitalarios") = value
            End Set
        End Property
        Public Property Quirurgicos() As String
            Get
                Return Convert.ToString(MyBase.Campo("Quirurgicos"))
            End Get
            Set(value As String)
                MyBase.Campo("Quirurgicos") = value
            End Set
        End Property
        Public Property Traumaticos() As String
            Get
                Return Convert.ToString(MyBase.Campo("Traumaticos"))
            End Get
            Set(value As String)
                MyBase.Campo("Traumaticos") = value
            End Set
        End Property
        Public Property ToxicoAlergicos() As String
            Get
                Return Convert.ToString(MyBase.Campo("ToxicoAlergicos"))
            End Get
            Set(value As String)
                MyBase.Campo("ToxicoAlergicos") = value
            End Set
        End Property
        Public Property Anestesicos() As String
            Get
                Return Convert.ToString(MyBase.Campo("Anestesicos"))
            End Get
            Set(value As String)
                MyBase.Campo("Anestesicos") = value
            End Set
        End Property
        Public Property Estomatologicos() As String
            Get
                Return Convert.ToString(MyBase.Campo("Estomatologicos"))
            End Get
            Set(value As String)
                MyBase.Campo("Estomatologicos") = value
            End Set
        End Property
        Public Property Infecciosos() As String
            Get
                Return Convert.ToString(MyBase.Campo("Infecciosos"))
            End Get
            Set(value As String)
                MyBase.Campo("Infecciosos") = value
            End Set
        End Property
        Public Property Medicamentos() As String
            Get
                Return Convert.ToString(MyBase.Campo("Medicamentos"))
            End Get
            Set(value As String)
                MyBase.Campo("Medicamentos") = value
            End Set
        End Property
        Public Property CabezaYCuello() As String
            Get
                Return Convert.ToString(MyBase.Campo("CabezaYCuello"))
            End Get
            Set(value As String)
                MyBase.Campo("CabezaYCuello") = value
            End Set
        End Property
        Public Property Cardiovascular() As String
            Get
                Return Convert.ToString(MyBase.Campo("Cardiovascular"))
            End Get
            Set(value As String)
                MyBase.Campo("Cardiovascular") = value
            End Set
        End Property
        Public Property Respiratorio() As String
            Get
                Return Convert.ToString(MyBase.Campo("Respiratorio"))
            End Get
            Set(value As String)
                MyBase.Campo("Respiratorio") = value
            End Set
        End Property
        Public Property Gastrointestinal() As String
            Get
                Return Convert.ToString(MyBase.Campo("Gastrointestinal"))
            End Get
            Set(value As String)
                MyBase.Campo("Gastrointestinal") = value
            End Set
        End Property
        Public Property Nervioso() As String
            Get
                Return Convert.ToString(MyBase.Campo("Nervioso"))
            End Get
            Set(value As String)
                MyBase.Campo("Nervioso") = value
            End Set
        End Property
        Public Property Endocrino() As String
            Get
                Return Convert.ToString(MyBase.Campo("Endocrino"))
            End Get
            Set(value As String)
                MyBase.Campo("Endocrino") = value
            End Set
        End Property
        Public Property Excretor() As String
            Get
                Return Convert.ToString(MyBase.Campo("Excretor"))
            End Get
            Set(value As String)
                MyBase.Campo("Excretor") = value
            End Set
        End Property
        Public Property GinecoObstetrico() As String
            Get
                Return Convert.ToString(MyBase.Campo("GinecoObstetrico"))
            End Get
            Set(value As String)
                MyBase.Campo("GinecoObstetrico") = value
            End Set
        End Property
        Public Property Osteomuscular() As String
            Get
                Return Convert.ToString(MyBase.Campo("Osteomuscular"))
            End Get
            Set(value As String)
                MyBase.Campo("Osteomuscular") = value
            End Set
        End Property
        Public Property Hematopoyetico() As String
            Get
                Return Convert.ToString(MyBase.Campo("Hematopoyetico"))
            End Get
            Set(value As String)
                MyBase.Campo("Hematopoyetico") = value
            End Set
        End Property
        Public Property Tratamientos() As String
            Get
                Return Convert.ToString(MyBase.Campo("Tratamientos"))
            End Get
            Set(value As String)
                MyBase.Campo("Tratamientos") = value
            End Set
        End Property
#End Region
#Region " Consulta SQL "
        ''' <summary>
        ''' Lists every column by name. A new column in the table has to be added here, and as a
        ''' property, before listings and the record see it.
        ''' </summary>
        Public Shared Function SQL_Listado() As String
            ' Being Shared, this can be called without an instance or a loaded record. It only
            ' builds text and opens no connection.
            Dim sSQL As String
            ' Every column is prefixed with the table name, which keeps names unambiguous if a
            ' join is appended to this text. There is no Where or Order By, so the result holds
            ' every patient's row in whatever order the server returns them; a caller wanting one
            ' patient or a fixed order must add those clauses. The space after Tratamientos
            ' separates it from From; without it the text would read "TratamientosFrom" and the
            ' query would fail.
            sSQL = "Select Clientes_Anamnesis.CodPaciente,Clientes_Anamnesis.Familiares," & _
            "Clientes_Anamnesis.Medicos,Clientes_Anamnesis.Perinatales," & _
            "Clientes_Anamnesis.Patologicos,Clientes_Anamnesis.Hospitalarios," & _
            "Clientes_Anamnesis.Quirurgicos,Clientes_Anamnesis.Traumaticos," & _
            "Clientes_Anamnesis.ToxicoAlergicos,Clientes_Anamnesis.Anestesicos," & _
            "Clientes_Anamnesis.Estomatologicos,Clientes_Anamnesis.Infecciosos," & _
            "Clientes_Anamnesis.Medicamentos,Clientes_Anamnesis.CabezaYCuello," & _
            "Clientes_Anamnesis.Cardiovascular,Clientes_Anamnesis.Respiratorio," & _
            "Clientes_Anamnesis.Gastrointestinal,Clientes_Anamnesis.Nervioso," & _
            "Clientes_Anamnesis.Endocrino,Clientes_Anamnesis.Excretor," & _
            "Clientes_Anamnesis.GinecoObstetrico,Clientes_Anamnesis.Osteomuscular," & _
            "Clientes_Anamnesis.Hematopoyetico,Clientes_Anamnesis.Tratamientos " & _
            "From Clientes_Anamnesis"
            ' The returned text ends right after the table name with no trailing space or
            ' semicolon, so anything appended must begin with its own space.
            Return sSQL
        End Function
#End Region
        ''' <summary>
        ''' Inserts a blank history for a patient: the code is set and every other field is empty.
        ''' Returns what GuardarNuevos reports, so the caller can tell whether the row was stored.
        ''' </summary>
        Function CrearNuevo(ByVal Paciente As String) As Boolean
            ' Creamos un registro con el codigo del paciente y campos en blanco
            NuevoRegistro()
            ' Paciente is stored as given, and nothing here checks whether a history for that code
            ' already exists before the new row is added.
            Me.CodPaciente = Paciente
            ' The loop starts at 1 so field 0, which holds the patient code just set, is kept.
            ' This relies on CodPaciente being the first column. With the 24 columns listed in
            ' SQL_Listado, indexes 1 to 23 are blanked.
            For i As Integer = 1 To NumeroCampos - 1
                ' Empty strings are written rather than leaving nulls, so every section starts as
                ' "".
                Campo(i) = ""
            Next
            ' This runs only after the code and every blank have been assigned; moving it above
            ' the loop would run it before the fields are filled.
            AñadirRegistro()
            ' The Boolean from GuardarNuevos is passed straight back. No exception handling wraps
            ' these calls, so an exception thrown while adding or saving reaches the caller
            ' instead of becoming False.
            Return GuardarNuevos()
        End Function
    End Class
End Namespace
