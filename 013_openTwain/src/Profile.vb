Option Strict On
Option Explicit On

Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' The settings of one acquisition: the source, what Twain sets on it before enabling it, and
''' where the pages go. Profiles are kept as XML files in the profile directory.
''' </summary>
Public Class Profile
    Public ProfileName As String = String.Empty
    Public Source As String = String.Empty
    Public CustomDsData As String = String.Empty
    ''' <summary>BMP is the file format every TWAIN source supports.</summary>
    Public ImageAcquireFormat As Enumerations.ImageFileFormat = Enumerations.ImageFileFormat.Bmp
    Public ShowIndicators As Boolean = True
    ''' <summary>The name of an XferMech value; SetXferMech and the transfer read it by name.</summary>
    Public TransferMech As String = Enumerations.XferMech.Native.ToString
    ''' <summary>-1 lets the source send every page it has.</summary>
    Public TransferCount As Integer = -1
    ''' <summary>Empty means Twain.DefaultOutputDirectory.</summary>
    Public OutputDirectory As String = String.Empty
    Public CreateSubDirectoryForEachAcquire As Boolean = True

    Public Shared Function Load(ByVal file As String) As Profile
        Using stream As New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.Read)
            Return CType(New XmlSerializer(GetType(Profile)).Deserialize(stream), Profile)
        End Using
    End Function
End Class
