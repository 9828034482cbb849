Namespace Registros
''' <summary>
''' This structure has no ToString override, so its text is the structure's type name. Fuente is a
''' reference type, so copying the structure shares the same Font object.
''' </summary>
Public Structure ConfImpresionFac
    Public Seccion As String
    Public Clave As String
    Public Archivo As String
    ''' <summary>
    ''' The two corner points and Ancho and Alto are stored separately, and nothing here checks that
    ''' they agree.
    ''' </summary>
    Public PosX1 As Integer
    Public PosY1 As Integer
    Public PosX2 As Integer
    Public PosY2 As Integer
    Public Ancho As Integer
    Public Alto As Integer
    Public DatoNombre As String
    Public DatoTitulo As String
    Public Fuente As System.Drawing.Font
    Public Color As System.Drawing.Color
    Public Alineacion As System.Drawing.StringAlignment
    Public Formato As String
    Public Mostrar As Boolean
    Public SaltoLinea As Boolean
End Structure
End Namespace
