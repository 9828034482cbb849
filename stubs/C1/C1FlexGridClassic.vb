' Stand-in for ComponentOne's C1.Win.C1FlexGrid.Classic.C1FlexGridClassic (not served by any
' registry), written from the suite's callers only: the same grid as C1FlexGrid with row and column
' counts as plain Integers that can be set, and the classic grid's colour and outline values.
Namespace C1.Win.C1FlexGrid.Classic

    Public Enum EditableSettings
        flexEDNone
        flexEDKbdMouse
    End Enum

    Public Class C1FlexGridClassic
        Inherits C1FlexGrid

        ''' <summary>Number of columns, fixed column included.</summary>
        Public Shadows Property Cols As Integer
            Get
                Return MyBase.Cols.Count
            End Get
            Set(value As Integer)
                MyBase.Cols.Count = value
            End Set
        End Property
        ''' <summary>Number of rows, heading row included.</summary>
        Public Shadows Property Rows As Integer
            Get
                Return MyBase.Rows.Count
            End Get
            Set(value As Integer)
                MyBase.Rows.Count = value
            End Set
        End Property
        Public Property FixedCols As Integer
            Get
                Return MyBase.Cols.Fixed
            End Get
            Set(value As Integer)
                MyBase.Cols.Fixed = value
            End Set
        End Property
        Public ReadOnly Property ColumnCollection As ColumnCollection
            Get
                Return MyBase.Cols
            End Get
        End Property

        Public Property Editable As EditableSettings
            Get
                Return If(AllowEditing, EditableSettings.flexEDKbdMouse, EditableSettings.flexEDNone)
            End Get
            Set(value As EditableSettings)
                AllowEditing = value <> EditableSettings.flexEDNone
            End Set
        End Property

        ''' <summary>Back colour of the alternate rows.</summary>
        Public Property BackColorAlternate As Color
            Get
                Return Styles.Alternate.BackColor
            End Get
            Set(value As Color)
                Styles.Alternate.BackColor = value
            End Set
        End Property

        Public Overrides Property BackColor As Color
            Get
                Return MyBase.BackColor
            End Get
            Set(value As Color)
                MyBase.BackColor = value
                Styles.Normal.BackColor = value
            End Set
        End Property

        Private _bkg As Color = SystemColors.AppWorkspace
        Public Property BackColorBkg As Color
            Get
                Return _bkg
            End Get
            Set(value As Color)
                _bkg = value
                If value.A = 255 Then View.BackgroundColor = value
            End Set
        End Property

        Public Property GridColorFixed As Color
        Public Property SheetBorder As Color
        Public Property TreeColor As Color
        Public Property NodeClosedPicture As Image
        Public Property NodeOpenPicture As Image
        Public Property OutlineCol As Integer = -1
    End Class

End Namespace
