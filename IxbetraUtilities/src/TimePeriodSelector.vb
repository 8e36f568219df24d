' Lets the user choose a period using two picker pairs, one for the first moment and one for the
' last. The properties write to both pickers of a pair, or to all four for the bounds. The
' ValueChanged handlers copy a user's edit to its partner picker. The select-all box spans the
' whole allowed range and locks the editors.
Imports Ixbetra
Imports System.ComponentModel
Imports System.Windows.Forms.Design

<Designer(GetType(TimePeriodSelector.TimePeriodSelectorDesigner))>
Public Class TimePeriodSelector

    Private Sub TimePeriodSelector_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub

    ''' <summary>
    ''' Set on all four pickers so that no picker offers a moment outside the bounds; the getter
    ''' reads only the first date picker.
    ''' </summary>
    Public Property MinDate As DateTime
        Get
            Return FirstDateDateTimePicker.MinDate
        End Get
        Set(value As DateTime)
            FirstDateDateTimePicker.MinDate = value
            FirstTimeDateTimePicker.MinDate = value
            LastDateDateTimePicker.MinDate = value
            LastTimeDateTimePicker.MinDate = value
        End Set
    End Property

    Public Property MaxDate As DateTime
        Get
            Return FirstDateDateTimePicker.MaxDate
        End Get
        Set(value As DateTime)
            FirstDateDateTimePicker.MaxDate = value
            FirstTimeDateTimePicker.MaxDate = value
            LastDateDateTimePicker.MaxDate = value
            LastTimeDateTimePicker.MaxDate = value
        End Set
    End Property

    ''' <summary>
    ''' Each picker holds a full DateTime, so the date-format and time-format pickers get the same
    ''' value and stay consistent.
    ''' </summary>
    Public Property FirstDate As DateTime
        Get
            Return FirstDateDateTimePicker.Value
        End Get
        Set(value As DateTime)
            FirstDateDateTimePicker.Value = value
            FirstTimeDateTimePicker.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Read from the time picker, which holds the same full value as its date partner after a set
    ''' through this property.
    ''' </summary>
    Public Property LastDate As DateTime
        Get
            Return LastTimeDateTimePicker.Value
        End Get
        Set(value As DateTime)
            LastDateDateTimePicker.Value = value
            LastTimeDateTimePicker.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Leaves out TopSizeable and BottomSizeable, so in the designer the control can be moved and
    ''' widened but its height cannot be dragged.
    ''' </summary>
    Friend Class TimePeriodSelectorDesigner : Inherits ControlDesigner
        Public Overrides ReadOnly Property SelectionRules As SelectionRules
            Get
                Return SelectionRules.Visible _
                    Or SelectionRules.Moveable _
                    Or SelectionRules.LeftSizeable _
                    Or SelectionRules.RightSizeable
            End Get
        End Property
    End Class

    Private Sub FirstDateDateTimePicker_ValueChanged(sender As Object, e As EventArgs) _
        Handles FirstTimeDateTimePicker.ValueChanged, FirstDateDateTimePicker.ValueChanged
        ' Either picker of the first pair arrives here; only changes it flags through UserSetValue
        ' are pushed through FirstDate into both pickers.
        Dim dateTimePicker = CType(sender, Ixbetra.Controls.DateTimePickerUser)
        If dateTimePicker.UserSetValue Then FirstDate = dateTimePicker.Value
    End Sub
    Private Sub LastDateDateTimePicker_ValueChanged(sender As Object, e As EventArgs) _
        Handles LastTimeDateTimePicker.ValueChanged, LastDateDateTimePicker.ValueChanged
        Dim dateTimePicker = CType(sender, Ixbetra.Controls.DateTimePickerUser)
        If dateTimePicker.UserSetValue Then LastDate = dateTimePicker.Value
    End Sub

    Private Sub SelectAllCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles SelectAllCheckBox.CheckedChanged
        ' Checking assigns the full MinDate to MaxDate span and disables the pickers; unchecking
        ' only re-enables them and keeps the values.
        If (SelectAllCheckBox.Checked = True) Then
            Me.FirstDate = Me.MinDate
            Me.LastDate = Me.MaxDate
            Me.TimePeriodTableLayoutPanel.Enabled = False
        Else
            Me.TimePeriodTableLayoutPanel.Enabled = True
        End If
    End Sub
End Class
