' Stand-in for the vendor's DevComponents DotNetBar library (not served by any registry), written from
' the suite's callers only: a form's validator that checks the controls given to it and flags the
' failing ones through a Windows Forms ErrorProvider.
Imports System.ComponentModel

Namespace DevComponents.DotNetBar.Validator

    Public Enum eHighlightColor
        Red
    End Enum

    ''' <summary>One rule for one control.</summary>
    Public MustInherit Class ValidatorBase
        Inherits Component
        Public Property ErrorMessage As String = ""
        Public Property HighlightColor As eHighlightColor
        Public MustOverride Function Validate(input As Control) As Boolean
    End Class

    ''' <summary>Fails when the control's text is empty or blank.</summary>
    Public Class RequiredFieldValidator
        Inherits ValidatorBase
        Public Sub New()
        End Sub
        Public Sub New(errorMessage As String)
            Me.ErrorMessage = errorMessage
        End Sub
        Public Overrides Function Validate(input As Control) As Boolean
            Return input.Text.Trim().Length > 0
        End Function
    End Class

    Public Class SuperValidator
        Inherits Component
        Private ReadOnly _rules As New Dictionary(Of Control, ValidatorBase)

        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property ContainerControl As Control
        ''' <summary>Where failures are shown; one of its own when none is given.</summary>
        Public Property ErrorProvider As New ErrorProvider

        Public Sub SetValidator1(control As Control, validator As ValidatorBase)
            If validator Is Nothing Then _rules.Remove(control) Else _rules(control) = validator
        End Sub

        ''' <summary>Checks every control; flags each failing one with its message and clears the rest.</summary>
        Public Function Validate() As Boolean
            Dim ok = True
            For Each rule In _rules
                Dim valid = rule.Value.Validate(rule.Key)
                ErrorProvider.SetError(rule.Key, If(valid, "", rule.Value.ErrorMessage))
                ok = ok AndAlso valid
            Next
            Return ok
        End Function
    End Class

End Namespace
