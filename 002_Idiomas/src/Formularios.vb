' Translates interface texts into the language chosen at construction, using each text as a
' resource key. The constructor picks one resource manager for labels and one for whole phrases.
' Each Traducir method walks a grid, table, field array or control collection and writes every
' text back through ObtenerCadena. Texts with no matching key stay as they were, minus trailing
' spaces.
Imports System.Windows.Forms
Imports System.Resources
Imports C1.Win.C1FlexGrid
Imports ElreVo.BD
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Public Class Formularios
    Dim Idioma As String
    Dim Lector, LectorFrases As ResourceManager
    ''' <summary>
    ''' An Idioma that matches no case, such as NombresIdiomas.INGLES, leaves both managers Nothing,
    ''' so ObtenerCadena returns its input trimmed and ObtenerFrase returns Nothing.
    ''' </summary>
    Public Sub New(ByVal Idioma As String)
        Me.Idioma = Idioma
        Select Case Idioma
            Case "Español-ES"
                Lector = My.Resources.Español_ES.ResourceManager
                LectorFrases = My.Resources.Español_ES_Frases.ResourceManager
            Case "Valencia"
                Lector = My.Resources.Valencia.ResourceManager
                LectorFrases = My.Resources.Valencia_Frases.ResourceManager
            Case "Catala"
                Lector = My.Resources.Catala.ResourceManager
                LectorFrases = My.Resources.Catala_Frases.ResourceManager
        End Select
    End Sub
    ''' <summary>
    ''' Builds a key by turning spaces into underscores and cutting off any bracketed tail, then
    ''' adds that tail back after the translation; e.g. "Fecha alta [dd/mm]" looks up key
    ''' "Fecha_alta" and, if that maps to "Start", returns "Start [dd/mm]".
    ''' </summary>
    Public Function ObtenerCadena(ByVal Nombre As String) As String
        If Nombre.Length > 0 Then
            Dim Original, Pedida, Interior, Resultado As String
            Original = Nombre
            Pedida = Nombre
            Interior = ""
            Pedida = Pedida.Replace(" ", "_")
            If Pedida.Contains("[") Then
                ' Interior is taken after the space replacement, so any spaces inside the brackets
                ' come back as underscores.
                Interior = Pedida.Substring(Pedida.IndexOf("["c), Pedida.Length - Pedida.IndexOf("["c))
                ' The underscore just before "[", if any, is the space turned underscore
                ' and is dropped.
                Pedida = Pedida.Substring(0, Pedida.IndexOf("["c))
                If Pedida.EndsWith("_") Then Pedida = Pedida.Substring(0, Pedida.Length - 1)
            End If
            Resultado = If(Lector Is Nothing, Nothing, Lector.GetString(Pedida))
            If Not Resultado Is Nothing Then
                ' An empty or missing translation keeps the original text; when there is no
                ' bracketed tail, the added space is removed by TrimEnd below.
                If Resultado.Length > 0 Then Original = Resultado & " " & Interior
            End If
            Original = Original.TrimEnd()
            Return Original
        Else
            Return ""
        End If
    End Function
    Public Function ObtenerFrase(ByVal Identificador As String) As String
        ' The identifier is used as given, with no key rewriting; a missing key gives Nothing.
        Return If(LectorFrases Is Nothing, Nothing, LectorFrases.GetString(Identificador))
    End Function

    Public Sub TraducirCamposBD(ByRef CAMPOS() As TCAMPO)
        Dim x As Integer
        For x = 0 To CAMPOS.Length - 1
            CAMPOS(x).Titulo = ObtenerCadena(CAMPOS(x).Titulo)
        Next
    End Sub

    Public Sub TraducirRejilla(ByRef REJ As C1FlexGrid)
        Dim x As Integer
        ' Column 0 is left untouched; translation starts at column 1.
        For x = 1 To REJ.Cols.Count - 1
            REJ.Cols(x).Caption = ObtenerCadena(REJ.Cols(x).Caption)
        Next
    End Sub

    Public Sub TraducirFichas(ByVal Fichas As DevComponents.DotNetBar.TabControl, Optional ByVal interior As Boolean = False)
        Dim Ficha As TabItem, Cont As Control
        For Each Ficha In Fichas.Tabs
            Ficha.Text = ObtenerCadena(Ficha.Text)
            If interior Then
                ' Only the direct children of each tab's panel are translated, not controls nested
                ' inside them.
                For Each Cont In Ficha.AttachedControl.Controls
                    Cont.Text = ObtenerCadena(Cont.Text)
                Next
            End If
        Next
    End Sub

    Public Sub TraducirColumnaTabla(ByVal Tabla As DataTable, ByVal Campo As String)
        Dim x As Integer
        For x = 0 To Tabla.Rows.Count - 1
            ' A DBNull cell becomes an empty string through ToString, and that empty string is
            ' written back into the cell.
            Tabla.Rows(x)(Campo) = ObtenerCadena(Tabla.Rows(x).Item(Campo).ToString)
        Next
    End Sub

    Public Sub TraducirCombo(ByRef Combo As ComboBoxEx)
        Dim Item As DevComponents.Editors.ComboItem
        Dim x As Integer
        For x = 0 To Combo.Items.Count - 1
            Item = Combo.Items(x)
            Item.Text = ObtenerCadena(Item.Text)
        Next
    End Sub

    Public Sub TraducirItemPanel(ByRef Combo As ItemPanel)
        Combo.ShowToolTips = True
        Dim Item As BaseItem
        Dim x As Integer
        For x = 0 To Combo.Items.Count - 1
            Item = Combo.Items(x)
            Item.Text = ObtenerCadena(Item.Text)
            ' The tooltip is built from the Text already translated above, so it goes through the
            ' lookup a second time.
            Item.Tooltip = ObtenerCadena(Item.Text)
        Next
    End Sub
    Public Sub TraducirItemBar(ByRef Combo As Bar)
        Combo.ShowToolTips = True
        Dim Item, Subitem As BaseItem
        Dim x, y As Integer
        For x = 0 To Combo.Items.Count - 1
            Item = Combo.Items(x)
            Item.Text = ObtenerCadena(Item.Text)
            Item.Tooltip = ObtenerCadena(Item.Text)
            If Item.SubItems.Count > 0 Then
                ' Only one level of subitems is visited.
                For y = 0 To Item.SubItems.Count - 1
                    Subitem = Item.SubItems.Item(y)
                    Subitem.Text = ObtenerCadena(Subitem.Text)
                    Subitem.Tooltip = ObtenerCadena(Subitem.Text)
                Next
            End If
        Next
    End Sub
    Public Sub TraducirNavigationPanel(ByRef Combo As NavigationPane)
        Dim Item As BaseItem
        Dim x As Integer
        For x = 0 To Combo.Items.Count - 1
            Item = Combo.Items(x)
            Item.Text = ObtenerCadena(Item.Text)
            Item.Tooltip = ObtenerCadena(Item.Text)
        Next
    End Sub
    Public Sub TraducirMenuContextual(ByRef Dato As ContextMenuStrip)
        Dim Item As ToolStripItem
        Dim x As Integer
        ' Only top-level menu items are translated; their dropdown items are not visited.
        For x = 0 To Dato.Items.Count - 1
            Item = Dato.Items.Item(x)
            Item.Text = ObtenerCadena(Item.Text)
        Next
    End Sub
End Class
