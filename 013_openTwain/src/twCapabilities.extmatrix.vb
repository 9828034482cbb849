Option Strict On
Option Explicit On

''' <summary>
''' Groups one session's application, general and image capability sets.
''' </summary>
Public Class twCapabilities
    Private m_parent As Twain

    Public Acap As cAcap ' Application only capabilities
    Public Cap As cCap ' Non ICAP Image information capabilities
    Public Icap As cIcap ' Image capabilities

    ''' <summary>
    ''' All three share the same parent and exist from construction.
    ''' </summary>
    Public Sub New(ByRef Parent As Twain)
        m_parent = Parent
        Acap = New cAcap(Parent)
        Cap = New cCap(Parent)
        Icap = New cIcap(Parent)
    End Sub

End Class ' Capabilities
