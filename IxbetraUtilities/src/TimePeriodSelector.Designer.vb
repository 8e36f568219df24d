Imports System.ComponentModel
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TimePeriodSelector
    Inherits System.Windows.Forms.UserControl

    'UserControl은 구성 요소 목록을 정리하는 Dispose를 재정의합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TimePeriodSelector))
        Me.LastDateTimeLabel = New System.Windows.Forms.Label()
        Me.FirstDateTimeLabel = New System.Windows.Forms.Label()
        Me.SelectAllCheckBox = New System.Windows.Forms.CheckBox()
        Me.TimePeriodTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.LastTimeDateTimePicker = New Ixbetra.Controls.DateTimePickerUser()
        Me.FirstTimeDateTimePicker = New Ixbetra.Controls.DateTimePickerUser()
        Me.LastDateDateTimePicker = New Ixbetra.Controls.DateTimePickerUser()
        Me.FirstDateDateTimePicker = New Ixbetra.Controls.DateTimePickerUser()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TimePeriodTableLayoutPanel.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LastDateTimeLabel
        '
        resources.ApplyResources(Me.LastDateTimeLabel, "LastDateTimeLabel")
        Me.LastDateTimeLabel.Name = "LastDateTimeLabel"
        '
        'FirstDateTimeLabel
        '
        resources.ApplyResources(Me.FirstDateTimeLabel, "FirstDateTimeLabel")
        Me.FirstDateTimeLabel.Name = "FirstDateTimeLabel"
        '
        'SelectAllCheckBox
        '
        resources.ApplyResources(Me.SelectAllCheckBox, "SelectAllCheckBox")
        Me.SelectAllCheckBox.Name = "SelectAllCheckBox"
        Me.SelectAllCheckBox.UseVisualStyleBackColor = True
        '
        'TimePeriodTableLayoutPanel
        '
        Me.TimePeriodTableLayoutPanel.Controls.Add(Me.LastDateTimeLabel, 0, 1)
        Me.TimePeriodTableLayoutPanel.Controls.Add(Me.LastTimeDateTimePicker, 2, 1)
        Me.TimePeriodTableLayoutPanel.Controls.Add(Me.FirstDateTimeLabel, 0, 0)
        Me.TimePeriodTableLayoutPanel.Controls.Add(Me.FirstTimeDateTimePicker, 2, 0)
        Me.TimePeriodTableLayoutPanel.Controls.Add(Me.LastDateDateTimePicker, 1, 1)
        Me.TimePeriodTableLayoutPanel.Controls.Add(Me.FirstDateDateTimePicker, 1, 0)
        resources.ApplyResources(Me.TimePeriodTableLayoutPanel, "TimePeriodTableLayoutPanel")
        Me.TimePeriodTableLayoutPanel.Name = "TimePeriodTableLayoutPanel"
        '
        'LastTimeDateTimePicker
        '
        resources.ApplyResources(Me.LastTimeDateTimePicker, "LastTimeDateTimePicker")
        Me.LastTimeDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.LastTimeDateTimePicker.Name = "LastTimeDateTimePicker"
        Me.LastTimeDateTimePicker.ShowUpDown = True
        Me.LastTimeDateTimePicker.Value = New Date(2014, 3, 6, 10, 52, 36, 324)
        '
        'FirstTimeDateTimePicker
        '
        resources.ApplyResources(Me.FirstTimeDateTimePicker, "FirstTimeDateTimePicker")
        Me.FirstTimeDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.FirstTimeDateTimePicker.Name = "FirstTimeDateTimePicker"
        Me.FirstTimeDateTimePicker.ShowUpDown = True
        Me.FirstTimeDateTimePicker.Value = New Date(2014, 3, 6, 10, 52, 36, 328)
        '
        'LastDateDateTimePicker
        '
        resources.ApplyResources(Me.LastDateDateTimePicker, "LastDateDateTimePicker")
        Me.LastDateDateTimePicker.Name = "LastDateDateTimePicker"
        Me.LastDateDateTimePicker.Value = New Date(2014, 3, 6, 10, 52, 36, 329)
        '
        'FirstDateDateTimePicker
        '
        resources.ApplyResources(Me.FirstDateDateTimePicker, "FirstDateDateTimePicker")
        Me.FirstDateDateTimePicker.Name = "FirstDateDateTimePicker"
        Me.FirstDateDateTimePicker.Value = New Date(2014, 3, 6, 10, 52, 36, 331)
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TimePeriodTableLayoutPanel)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SelectAllCheckBox)
        '
        'TimePeriodSelector
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "TimePeriodSelector"
        Me.TimePeriodTableLayoutPanel.ResumeLayout(False)
        Me.TimePeriodTableLayoutPanel.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FirstTimeDateTimePicker As Ixbetra.Controls.DateTimePickerUser

    Friend WithEvents TimePeriodTableLayoutPanel As TableLayoutPanel
    Protected WithEvents LastTimeDateTimePicker As Ixbetra.Controls.DateTimePickerUser
    Protected WithEvents FirstDateDateTimePicker As Ixbetra.Controls.DateTimePickerUser
    Protected WithEvents LastDateTimeLabel As Label
    Protected WithEvents FirstDateTimeLabel As Label
    Protected WithEvents LastDateDateTimePicker As Ixbetra.Controls.DateTimePickerUser
    Protected WithEvents SelectAllCheckBox As CheckBox
    Friend WithEvents SplitContainer1 As SplitContainer
End Class
