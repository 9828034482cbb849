' Each of the four classes stores the Twain object passed to its constructor in a private field
' and does nothing else with it. cIcap also builds one capability object, a
' cAutomaticBorderDetection, and gives it that same parent so both share one Twain instance.
Option Strict On
Option Explicit On
Public Class cCap

    Dim m_parent As Twain
    '-------------------------------------------------------
    ' Control the Creation and destruction cap object 
    '-------------------------------------------------------
    Public Sub New(ByRef Parent As Twain)
        m_parent = Parent
    End Sub

End Class

Public Class cAcap

    Dim m_parent As Twain

    '-------------------------------------------------------
    ' Control the Creation and destruction cap object 
    '-------------------------------------------------------
    Public Sub New(ByRef Parent As Twain)
        m_parent = Parent
    End Sub
End Class

Public Class cIcap
    Dim m_parent As Twain


    '-------------------------------------------------------
    ' cICap Capabilties Declarations
    '-------------------------------------------------------
    Public AutomaticBorderDetection As cAutomaticBorderDetection


    '-------------------------------------------------------
    ' Control the Creation and destruction cap object 
    '-------------------------------------------------------
    Public Sub New(ByRef Parent As Twain)
        m_parent = Parent

        ' This must follow the assignment above, because if it ran earlier m_parent would still be
        ' Nothing and the child would get no parent.
        AutomaticBorderDetection = New cAutomaticBorderDetection(m_parent)
    End Sub

End Class
Public Class cAlarms
    Dim m_parent As Twain
    ''' <summary>
    ''' Unlike the other three constructors, this one takes Parent ByVal. The others take it ByRef
    ''' but only read it, so the caller's variable is never reassigned.
    ''' </summary>
    Public Sub New(ByVal Parent As Twain)
        m_parent = Parent
    End Sub
End Class
