<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionsForm))
        Me.ApplyButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelButton_ = New System.Windows.Forms.Button()
        Me.PcAutoLoggingGroupBox = New System.Windows.Forms.GroupBox()
        Me.PcAutoLoggingIntervalDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.PcAutoLoggingIntervalLabel = New System.Windows.Forms.Label()
        Me.T1GraphColorLabel = New System.Windows.Forms.Label()
        Me.RealTimeGraphYScaleMaxNumericUpDown = New Selverix.Controls.MeasurementUpDown()
        Me.RealtimeGraphYScaleMinNumericUpDown = New Selverix.Controls.MeasurementUpDown()
        Me.RealtimeGraphYScaleMaxLabel = New System.Windows.Forms.Label()
        Me.RealtimeGraphYScaleMinLabel = New System.Windows.Forms.Label()
        Me.OptionsTreeView = New System.Windows.Forms.TreeView()
        Me.PcPanel = New System.Windows.Forms.Panel()
        Me.SerialPortGroupBox = New System.Windows.Forms.GroupBox()
        Me.SerialPortComboBox = New System.Windows.Forms.ComboBox()
        Me.AutoPortCheckBox = New System.Windows.Forms.CheckBox()
        Me.GraphGroupBox = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GraphBackColorPictureBox = New System.Windows.Forms.PictureBox()
        Me.T2GraphColorPanel = New System.Windows.Forms.Panel()
        Me.T2GraphColorLabel = New System.Windows.Forms.Label()
        Me.T2GraphColorPictureBox = New System.Windows.Forms.PictureBox()
        Me.GraphYScaleGroupBox = New System.Windows.Forms.GroupBox()
        Me.LogGraphYScaleGroupBox = New System.Windows.Forms.GroupBox()
        Me.LogGraphYScaleAutoCheckBox = New System.Windows.Forms.CheckBox()
        Me.LogGraphYScaleManuGroupBox = New System.Windows.Forms.GroupBox()
        Me.LogGraphYScaleMaxNumericUpDown = New Selverix.Controls.MeasurementUpDown()
        Me.LogGraphYScaleMinNumericUpDown = New Selverix.Controls.MeasurementUpDown()
        Me.LogGraphYScaleMaxLabel = New System.Windows.Forms.Label()
        Me.LogGraphYScaleMinLabel = New System.Windows.Forms.Label()
        Me.RealTimeGraphYScaleGroupBox = New System.Windows.Forms.GroupBox()
        Me.T1GraphColorPanel = New System.Windows.Forms.Panel()
        Me.T1GraphColorPictureBox = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PcUnitComboBox = New System.Windows.Forms.ComboBox()
        Me.OptionsPanel = New System.Windows.Forms.Panel()
        Me.MeterPanel = New System.Windows.Forms.Panel()
        Me.T2OffsetGroupBox = New System.Windows.Forms.GroupBox()
        Me.T2OffsetLabel = New System.Windows.Forms.Label()
        Me.T2OffsetNumericUpDown = New Selverix.Controls.MeasurementUpDown()
        Me.T1OffsetGroupBox = New System.Windows.Forms.GroupBox()
        Me.T1OffsetLabel = New System.Windows.Forms.Label()
        Me.T1OffsetNumericUpDown = New Selverix.Controls.MeasurementUpDown()
        Me.AlarmGroupBox = New System.Windows.Forms.GroupBox()
        Me.T2AlarmGroupBox = New System.Windows.Forms.GroupBox()
        Me.T2HighAlarmLabel = New System.Windows.Forms.Label()
        Me.T2LowAlarmNumericUpDown = New Selverix.Controls.MeasurementUpDown()
        Me.T2LowAlarmLabel = New System.Windows.Forms.Label()
        Me.T2HighAlarmNumericUpDown = New Selverix.Controls.MeasurementUpDown()
        Me.T1AlarmGroupBox = New System.Windows.Forms.GroupBox()
        Me.T1HighAlarmLabel = New System.Windows.Forms.Label()
        Me.T1LowAlarmNumericUpDown = New Selverix.Controls.MeasurementUpDown()
        Me.T1LowAlarmLabel = New System.Windows.Forms.Label()
        Me.T1HighAlarmNumericUpDown = New Selverix.Controls.MeasurementUpDown()
        Me.MeterAutoLoggingCheckBox = New System.Windows.Forms.CheckBox()
        Me.MeterAutoLoggingGroupBox = New System.Windows.Forms.GroupBox()
        Me.MeterAutoRecordIntervalDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MeterDateTimeGroupBox = New System.Windows.Forms.GroupBox()
        Me.MeterTimeDateTimePicker = New Ixbetra.Controls.DateTimePickerUser()
        Me.MeterDateDateTimePicker = New Ixbetra.Controls.DateTimePickerUser()
        Me.SynchronizeWithComputerTimeCheckBox = New System.Windows.Forms.CheckBox()
        Me.DateTimeTimer = New System.Windows.Forms.Timer(Me.components)
        Me.PcAutoLoggingGroupBox.SuspendLayout()
        CType(Me.RealTimeGraphYScaleMaxNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RealtimeGraphYScaleMinNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PcPanel.SuspendLayout()
        Me.SerialPortGroupBox.SuspendLayout()
        Me.GraphGroupBox.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.GraphBackColorPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.T2GraphColorPanel.SuspendLayout()
        CType(Me.T2GraphColorPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GraphYScaleGroupBox.SuspendLayout()
        Me.LogGraphYScaleGroupBox.SuspendLayout()
        Me.LogGraphYScaleManuGroupBox.SuspendLayout()
        CType(Me.LogGraphYScaleMaxNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogGraphYScaleMinNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RealTimeGraphYScaleGroupBox.SuspendLayout()
        Me.T1GraphColorPanel.SuspendLayout()
        CType(Me.T1GraphColorPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.OptionsPanel.SuspendLayout()
        Me.MeterPanel.SuspendLayout()
        Me.T2OffsetGroupBox.SuspendLayout()
        CType(Me.T2OffsetNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.T1OffsetGroupBox.SuspendLayout()
        CType(Me.T1OffsetNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AlarmGroupBox.SuspendLayout()
        Me.T2AlarmGroupBox.SuspendLayout()
        CType(Me.T2LowAlarmNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T2HighAlarmNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.T1AlarmGroupBox.SuspendLayout()
        CType(Me.T1LowAlarmNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T1HighAlarmNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MeterAutoLoggingGroupBox.SuspendLayout()
        Me.MeterDateTimeGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'ApplyButton
        '
        resources.ApplyResources(Me.ApplyButton, "ApplyButton")
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        resources.ApplyResources(Me.OkButton, "OkButton")
        Me.OkButton.Name = "OkButton"
        '
        'CancelButton_
        '
        resources.ApplyResources(Me.CancelButton_, "CancelButton_")
        Me.CancelButton_.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton_.Name = "CancelButton_"
        '
        'PcAutoLoggingGroupBox
        '
        Me.PcAutoLoggingGroupBox.Controls.Add(Me.PcAutoLoggingIntervalDateTimePicker)
        Me.PcAutoLoggingGroupBox.Controls.Add(Me.PcAutoLoggingIntervalLabel)
        resources.ApplyResources(Me.PcAutoLoggingGroupBox, "PcAutoLoggingGroupBox")
        Me.PcAutoLoggingGroupBox.Name = "PcAutoLoggingGroupBox"
        Me.PcAutoLoggingGroupBox.TabStop = False
        '
        'PcAutoLoggingIntervalDateTimePicker
        '
        resources.ApplyResources(Me.PcAutoLoggingIntervalDateTimePicker, "PcAutoLoggingIntervalDateTimePicker")
        Me.PcAutoLoggingIntervalDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.PcAutoLoggingIntervalDateTimePicker.Name = "PcAutoLoggingIntervalDateTimePicker"
        Me.PcAutoLoggingIntervalDateTimePicker.ShowUpDown = True
        '
        'PcAutoLoggingIntervalLabel
        '
        resources.ApplyResources(Me.PcAutoLoggingIntervalLabel, "PcAutoLoggingIntervalLabel")
        Me.PcAutoLoggingIntervalLabel.Name = "PcAutoLoggingIntervalLabel"
        '
        'T1GraphColorLabel
        '
        resources.ApplyResources(Me.T1GraphColorLabel, "T1GraphColorLabel")
        Me.T1GraphColorLabel.Name = "T1GraphColorLabel"
        '
        'RealTimeGraphYScaleMaxNumericUpDown
        '
        Me.RealTimeGraphYScaleMaxNumericUpDown.DecimalPlaces = 1
        Me.RealTimeGraphYScaleMaxNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.RealTimeGraphYScaleMaxNumericUpDown, "RealTimeGraphYScaleMaxNumericUpDown")
        Me.RealTimeGraphYScaleMaxNumericUpDown.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.RealTimeGraphYScaleMaxNumericUpDown.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147418112})
        Me.RealTimeGraphYScaleMaxNumericUpDown.Name = "RealTimeGraphYScaleMaxNumericUpDown"
        Me.RealTimeGraphYScaleMaxNumericUpDown.Unit = Selverix.Devices.Measurements.Temperature.TemperatureUnit.Celsius
        Me.RealTimeGraphYScaleMaxNumericUpDown.Value = New Decimal(New Integer() {9999, 0, 0, 65536})
        '
        'RealtimeGraphYScaleMinNumericUpDown
        '
        Me.RealtimeGraphYScaleMinNumericUpDown.DecimalPlaces = 1
        Me.RealtimeGraphYScaleMinNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.RealtimeGraphYScaleMinNumericUpDown, "RealtimeGraphYScaleMinNumericUpDown")
        Me.RealtimeGraphYScaleMinNumericUpDown.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.RealtimeGraphYScaleMinNumericUpDown.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147418112})
        Me.RealtimeGraphYScaleMinNumericUpDown.Name = "RealtimeGraphYScaleMinNumericUpDown"
        Me.RealtimeGraphYScaleMinNumericUpDown.Unit = Selverix.Devices.Measurements.Temperature.TemperatureUnit.Celsius
        '
        'RealtimeGraphYScaleMaxLabel
        '
        resources.ApplyResources(Me.RealtimeGraphYScaleMaxLabel, "RealtimeGraphYScaleMaxLabel")
        Me.RealtimeGraphYScaleMaxLabel.Name = "RealtimeGraphYScaleMaxLabel"
        '
        'RealtimeGraphYScaleMinLabel
        '
        resources.ApplyResources(Me.RealtimeGraphYScaleMinLabel, "RealtimeGraphYScaleMinLabel")
        Me.RealtimeGraphYScaleMinLabel.Name = "RealtimeGraphYScaleMinLabel"
        '
        'OptionsTreeView
        '
        resources.ApplyResources(Me.OptionsTreeView, "OptionsTreeView")
        Me.OptionsTreeView.Name = "OptionsTreeView"
        Me.OptionsTreeView.Nodes.AddRange(New System.Windows.Forms.TreeNode() {CType(resources.GetObject("OptionsTreeView.Nodes"), System.Windows.Forms.TreeNode), CType(resources.GetObject("OptionsTreeView.Nodes1"), System.Windows.Forms.TreeNode)})
        '
        'PcPanel
        '
        Me.PcPanel.Controls.Add(Me.SerialPortGroupBox)
        Me.PcPanel.Controls.Add(Me.GraphGroupBox)
        Me.PcPanel.Controls.Add(Me.GroupBox1)
        Me.PcPanel.Controls.Add(Me.PcAutoLoggingGroupBox)
        resources.ApplyResources(Me.PcPanel, "PcPanel")
        Me.PcPanel.Name = "PcPanel"
        '
        'SerialPortGroupBox
        '
        Me.SerialPortGroupBox.Controls.Add(Me.SerialPortComboBox)
        Me.SerialPortGroupBox.Controls.Add(Me.AutoPortCheckBox)
        resources.ApplyResources(Me.SerialPortGroupBox, "SerialPortGroupBox")
        Me.SerialPortGroupBox.Name = "SerialPortGroupBox"
        Me.SerialPortGroupBox.TabStop = False
        '
        'SerialPortComboBox
        '
        Me.SerialPortComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SerialPortComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.SerialPortComboBox, "SerialPortComboBox")
        Me.SerialPortComboBox.Name = "SerialPortComboBox"
        '
        'AutoPortCheckBox
        '
        resources.ApplyResources(Me.AutoPortCheckBox, "AutoPortCheckBox")
        Me.AutoPortCheckBox.Name = "AutoPortCheckBox"
        Me.AutoPortCheckBox.UseVisualStyleBackColor = True
        '
        'GraphGroupBox
        '
        Me.GraphGroupBox.Controls.Add(Me.Panel1)
        Me.GraphGroupBox.Controls.Add(Me.T2GraphColorPanel)
        Me.GraphGroupBox.Controls.Add(Me.GraphYScaleGroupBox)
        Me.GraphGroupBox.Controls.Add(Me.T1GraphColorPanel)
        resources.ApplyResources(Me.GraphGroupBox, "GraphGroupBox")
        Me.GraphGroupBox.Name = "GraphGroupBox"
        Me.GraphGroupBox.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.GraphBackColorPictureBox)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'GraphBackColorPictureBox
        '
        Me.GraphBackColorPictureBox.BackColor = System.Drawing.Color.Blue
        Me.GraphBackColorPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.GraphBackColorPictureBox, "GraphBackColorPictureBox")
        Me.GraphBackColorPictureBox.Name = "GraphBackColorPictureBox"
        Me.GraphBackColorPictureBox.TabStop = False
        '
        'T2GraphColorPanel
        '
        Me.T2GraphColorPanel.Controls.Add(Me.T2GraphColorLabel)
        Me.T2GraphColorPanel.Controls.Add(Me.T2GraphColorPictureBox)
        resources.ApplyResources(Me.T2GraphColorPanel, "T2GraphColorPanel")
        Me.T2GraphColorPanel.Name = "T2GraphColorPanel"
        '
        'T2GraphColorLabel
        '
        resources.ApplyResources(Me.T2GraphColorLabel, "T2GraphColorLabel")
        Me.T2GraphColorLabel.Name = "T2GraphColorLabel"
        '
        'T2GraphColorPictureBox
        '
        Me.T2GraphColorPictureBox.BackColor = System.Drawing.Color.Blue
        Me.T2GraphColorPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.T2GraphColorPictureBox, "T2GraphColorPictureBox")
        Me.T2GraphColorPictureBox.Name = "T2GraphColorPictureBox"
        Me.T2GraphColorPictureBox.TabStop = False
        '
        'GraphYScaleGroupBox
        '
        Me.GraphYScaleGroupBox.Controls.Add(Me.LogGraphYScaleGroupBox)
        Me.GraphYScaleGroupBox.Controls.Add(Me.RealTimeGraphYScaleGroupBox)
        resources.ApplyResources(Me.GraphYScaleGroupBox, "GraphYScaleGroupBox")
        Me.GraphYScaleGroupBox.Name = "GraphYScaleGroupBox"
        Me.GraphYScaleGroupBox.TabStop = False
        '
        'LogGraphYScaleGroupBox
        '
        Me.LogGraphYScaleGroupBox.Controls.Add(Me.LogGraphYScaleAutoCheckBox)
        Me.LogGraphYScaleGroupBox.Controls.Add(Me.LogGraphYScaleManuGroupBox)
        resources.ApplyResources(Me.LogGraphYScaleGroupBox, "LogGraphYScaleGroupBox")
        Me.LogGraphYScaleGroupBox.Name = "LogGraphYScaleGroupBox"
        Me.LogGraphYScaleGroupBox.TabStop = False
        '
        'LogGraphYScaleAutoCheckBox
        '
        resources.ApplyResources(Me.LogGraphYScaleAutoCheckBox, "LogGraphYScaleAutoCheckBox")
        Me.LogGraphYScaleAutoCheckBox.Name = "LogGraphYScaleAutoCheckBox"
        Me.LogGraphYScaleAutoCheckBox.UseVisualStyleBackColor = True
        '
        'LogGraphYScaleManuGroupBox
        '
        Me.LogGraphYScaleManuGroupBox.Controls.Add(Me.LogGraphYScaleMaxNumericUpDown)
        Me.LogGraphYScaleManuGroupBox.Controls.Add(Me.LogGraphYScaleMinNumericUpDown)
        Me.LogGraphYScaleManuGroupBox.Controls.Add(Me.LogGraphYScaleMaxLabel)
        Me.LogGraphYScaleManuGroupBox.Controls.Add(Me.LogGraphYScaleMinLabel)
        resources.ApplyResources(Me.LogGraphYScaleManuGroupBox, "LogGraphYScaleManuGroupBox")
        Me.LogGraphYScaleManuGroupBox.Name = "LogGraphYScaleManuGroupBox"
        Me.LogGraphYScaleManuGroupBox.TabStop = False
        '
        'LogGraphYScaleMaxNumericUpDown
        '
        Me.LogGraphYScaleMaxNumericUpDown.DecimalPlaces = 1
        Me.LogGraphYScaleMaxNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.LogGraphYScaleMaxNumericUpDown, "LogGraphYScaleMaxNumericUpDown")
        Me.LogGraphYScaleMaxNumericUpDown.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.LogGraphYScaleMaxNumericUpDown.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147418112})
        Me.LogGraphYScaleMaxNumericUpDown.Name = "LogGraphYScaleMaxNumericUpDown"
        Me.LogGraphYScaleMaxNumericUpDown.Unit = Selverix.Devices.Measurements.Temperature.TemperatureUnit.Celsius
        Me.LogGraphYScaleMaxNumericUpDown.Value = New Decimal(New Integer() {9999, 0, 0, 65536})
        '
        'LogGraphYScaleMinNumericUpDown
        '
        Me.LogGraphYScaleMinNumericUpDown.DecimalPlaces = 1
        Me.LogGraphYScaleMinNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.LogGraphYScaleMinNumericUpDown, "LogGraphYScaleMinNumericUpDown")
        Me.LogGraphYScaleMinNumericUpDown.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.LogGraphYScaleMinNumericUpDown.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147418112})
        Me.LogGraphYScaleMinNumericUpDown.Name = "LogGraphYScaleMinNumericUpDown"
        Me.LogGraphYScaleMinNumericUpDown.Unit = Selverix.Devices.Measurements.Temperature.TemperatureUnit.Celsius
        '
        'LogGraphYScaleMaxLabel
        '
        resources.ApplyResources(Me.LogGraphYScaleMaxLabel, "LogGraphYScaleMaxLabel")
        Me.LogGraphYScaleMaxLabel.Name = "LogGraphYScaleMaxLabel"
        '
        'LogGraphYScaleMinLabel
        '
        resources.ApplyResources(Me.LogGraphYScaleMinLabel, "LogGraphYScaleMinLabel")
        Me.LogGraphYScaleMinLabel.Name = "LogGraphYScaleMinLabel"
        '
        'RealTimeGraphYScaleGroupBox
        '
        Me.RealTimeGraphYScaleGroupBox.Controls.Add(Me.RealTimeGraphYScaleMaxNumericUpDown)
        Me.RealTimeGraphYScaleGroupBox.Controls.Add(Me.RealtimeGraphYScaleMinNumericUpDown)
        Me.RealTimeGraphYScaleGroupBox.Controls.Add(Me.RealtimeGraphYScaleMinLabel)
        Me.RealTimeGraphYScaleGroupBox.Controls.Add(Me.RealtimeGraphYScaleMaxLabel)
        resources.ApplyResources(Me.RealTimeGraphYScaleGroupBox, "RealTimeGraphYScaleGroupBox")
        Me.RealTimeGraphYScaleGroupBox.Name = "RealTimeGraphYScaleGroupBox"
        Me.RealTimeGraphYScaleGroupBox.TabStop = False
        '
        'T1GraphColorPanel
        '
        Me.T1GraphColorPanel.Controls.Add(Me.T1GraphColorLabel)
        Me.T1GraphColorPanel.Controls.Add(Me.T1GraphColorPictureBox)
        resources.ApplyResources(Me.T1GraphColorPanel, "T1GraphColorPanel")
        Me.T1GraphColorPanel.Name = "T1GraphColorPanel"
        '
        'T1GraphColorPictureBox
        '
        Me.T1GraphColorPictureBox.BackColor = System.Drawing.Color.Blue
        Me.T1GraphColorPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.T1GraphColorPictureBox, "T1GraphColorPictureBox")
        Me.T1GraphColorPictureBox.Name = "T1GraphColorPictureBox"
        Me.T1GraphColorPictureBox.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.PcUnitComboBox)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PcUnitComboBox
        '
        Me.PcUnitComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.PcUnitComboBox, "PcUnitComboBox")
        Me.PcUnitComboBox.Name = "PcUnitComboBox"
        '
        'OptionsPanel
        '
        Me.OptionsPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.OptionsPanel.Controls.Add(Me.PcPanel)
        Me.OptionsPanel.Controls.Add(Me.MeterPanel)
        resources.ApplyResources(Me.OptionsPanel, "OptionsPanel")
        Me.OptionsPanel.Name = "OptionsPanel"
        '
        'MeterPanel
        '
        Me.MeterPanel.Controls.Add(Me.T2OffsetGroupBox)
        Me.MeterPanel.Controls.Add(Me.T1OffsetGroupBox)
        Me.MeterPanel.Controls.Add(Me.AlarmGroupBox)
        Me.MeterPanel.Controls.Add(Me.MeterAutoLoggingCheckBox)
        Me.MeterPanel.Controls.Add(Me.MeterAutoLoggingGroupBox)
        Me.MeterPanel.Controls.Add(Me.MeterDateTimeGroupBox)
        resources.ApplyResources(Me.MeterPanel, "MeterPanel")
        Me.MeterPanel.Name = "MeterPanel"
        '
        'T2OffsetGroupBox
        '
        Me.T2OffsetGroupBox.Controls.Add(Me.T2OffsetLabel)
        Me.T2OffsetGroupBox.Controls.Add(Me.T2OffsetNumericUpDown)
        resources.ApplyResources(Me.T2OffsetGroupBox, "T2OffsetGroupBox")
        Me.T2OffsetGroupBox.Name = "T2OffsetGroupBox"
        Me.T2OffsetGroupBox.TabStop = False
        '
        'T2OffsetLabel
        '
        resources.ApplyResources(Me.T2OffsetLabel, "T2OffsetLabel")
        Me.T2OffsetLabel.Name = "T2OffsetLabel"
        '
        'T2OffsetNumericUpDown
        '
        Me.T2OffsetNumericUpDown.DecimalPlaces = 1
        Me.T2OffsetNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.T2OffsetNumericUpDown, "T2OffsetNumericUpDown")
        Me.T2OffsetNumericUpDown.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.T2OffsetNumericUpDown.Name = "T2OffsetNumericUpDown"
        Me.T2OffsetNumericUpDown.Unit = Selverix.Devices.Measurements.Temperature.TemperatureUnit.Celsius
        '
        'T1OffsetGroupBox
        '
        Me.T1OffsetGroupBox.Controls.Add(Me.T1OffsetLabel)
        Me.T1OffsetGroupBox.Controls.Add(Me.T1OffsetNumericUpDown)
        resources.ApplyResources(Me.T1OffsetGroupBox, "T1OffsetGroupBox")
        Me.T1OffsetGroupBox.Name = "T1OffsetGroupBox"
        Me.T1OffsetGroupBox.TabStop = False
        '
        'T1OffsetLabel
        '
        resources.ApplyResources(Me.T1OffsetLabel, "T1OffsetLabel")
        Me.T1OffsetLabel.Name = "T1OffsetLabel"
        '
        'T1OffsetNumericUpDown
        '
        Me.T1OffsetNumericUpDown.DecimalPlaces = 1
        Me.T1OffsetNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.T1OffsetNumericUpDown, "T1OffsetNumericUpDown")
        Me.T1OffsetNumericUpDown.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.T1OffsetNumericUpDown.Name = "T1OffsetNumericUpDown"
        Me.T1OffsetNumericUpDown.Unit = Selverix.Devices.Measurements.Temperature.TemperatureUnit.Celsius
        '
        'AlarmGroupBox
        '
        Me.AlarmGroupBox.Controls.Add(Me.T2AlarmGroupBox)
        Me.AlarmGroupBox.Controls.Add(Me.T1AlarmGroupBox)
        resources.ApplyResources(Me.AlarmGroupBox, "AlarmGroupBox")
        Me.AlarmGroupBox.Name = "AlarmGroupBox"
        Me.AlarmGroupBox.TabStop = False
        '
        'T2AlarmGroupBox
        '
        Me.T2AlarmGroupBox.Controls.Add(Me.T2HighAlarmLabel)
        Me.T2AlarmGroupBox.Controls.Add(Me.T2LowAlarmNumericUpDown)
        Me.T2AlarmGroupBox.Controls.Add(Me.T2LowAlarmLabel)
        Me.T2AlarmGroupBox.Controls.Add(Me.T2HighAlarmNumericUpDown)
        resources.ApplyResources(Me.T2AlarmGroupBox, "T2AlarmGroupBox")
        Me.T2AlarmGroupBox.Name = "T2AlarmGroupBox"
        Me.T2AlarmGroupBox.TabStop = False
        '
        'T2HighAlarmLabel
        '
        resources.ApplyResources(Me.T2HighAlarmLabel, "T2HighAlarmLabel")
        Me.T2HighAlarmLabel.Name = "T2HighAlarmLabel"
        '
        'T2LowAlarmNumericUpDown
        '
        Me.T2LowAlarmNumericUpDown.DecimalPlaces = 1
        Me.T2LowAlarmNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.T2LowAlarmNumericUpDown, "T2LowAlarmNumericUpDown")
        Me.T2LowAlarmNumericUpDown.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.T2LowAlarmNumericUpDown.Name = "T2LowAlarmNumericUpDown"
        Me.T2LowAlarmNumericUpDown.Unit = Selverix.Devices.Measurements.Temperature.TemperatureUnit.Celsius
        '
        'T2LowAlarmLabel
        '
        resources.ApplyResources(Me.T2LowAlarmLabel, "T2LowAlarmLabel")
        Me.T2LowAlarmLabel.Name = "T2LowAlarmLabel"
        '
        'T2HighAlarmNumericUpDown
        '
        Me.T2HighAlarmNumericUpDown.DecimalPlaces = 1
        Me.T2HighAlarmNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.T2HighAlarmNumericUpDown, "T2HighAlarmNumericUpDown")
        Me.T2HighAlarmNumericUpDown.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.T2HighAlarmNumericUpDown.Name = "T2HighAlarmNumericUpDown"
        Me.T2HighAlarmNumericUpDown.Unit = Selverix.Devices.Measurements.Temperature.TemperatureUnit.Celsius
        '
        'T1AlarmGroupBox
        '
        Me.T1AlarmGroupBox.Controls.Add(Me.T1HighAlarmLabel)
        Me.T1AlarmGroupBox.Controls.Add(Me.T1LowAlarmNumericUpDown)
        Me.T1AlarmGroupBox.Controls.Add(Me.T1LowAlarmLabel)
        Me.T1AlarmGroupBox.Controls.Add(Me.T1HighAlarmNumericUpDown)
        resources.ApplyResources(Me.T1AlarmGroupBox, "T1AlarmGroupBox")
        Me.T1AlarmGroupBox.Name = "T1AlarmGroupBox"
        Me.T1AlarmGroupBox.TabStop = False
        '
        'T1HighAlarmLabel
        '
        resources.ApplyResources(Me.T1HighAlarmLabel, "T1HighAlarmLabel")
        Me.T1HighAlarmLabel.Name = "T1HighAlarmLabel"
        '
        'T1LowAlarmNumericUpDown
        '
        Me.T1LowAlarmNumericUpDown.DecimalPlaces = 1
        Me.T1LowAlarmNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.T1LowAlarmNumericUpDown, "T1LowAlarmNumericUpDown")
        Me.T1LowAlarmNumericUpDown.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.T1LowAlarmNumericUpDown.Name = "T1LowAlarmNumericUpDown"
        Me.T1LowAlarmNumericUpDown.Unit = Selverix.Devices.Measurements.Temperature.TemperatureUnit.Celsius
        '
        'T1LowAlarmLabel
        '
        resources.ApplyResources(Me.T1LowAlarmLabel, "T1LowAlarmLabel")
        Me.T1LowAlarmLabel.Name = "T1LowAlarmLabel"
        '
        'T1HighAlarmNumericUpDown
        '
        Me.T1HighAlarmNumericUpDown.DecimalPlaces = 1
        Me.T1HighAlarmNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.T1HighAlarmNumericUpDown, "T1HighAlarmNumericUpDown")
        Me.T1HighAlarmNumericUpDown.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.T1HighAlarmNumericUpDown.Name = "T1HighAlarmNumericUpDown"
        Me.T1HighAlarmNumericUpDown.Unit = Selverix.Devices.Measurements.Temperature.TemperatureUnit.Celsius
        '
        'MeterAutoLoggingCheckBox
        '
        resources.ApplyResources(Me.MeterAutoLoggingCheckBox, "MeterAutoLoggingCheckBox")
        Me.MeterAutoLoggingCheckBox.Name = "MeterAutoLoggingCheckBox"
        Me.MeterAutoLoggingCheckBox.UseVisualStyleBackColor = True
        '
        'MeterAutoLoggingGroupBox
        '
        Me.MeterAutoLoggingGroupBox.Controls.Add(Me.MeterAutoRecordIntervalDateTimePicker)
        Me.MeterAutoLoggingGroupBox.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.MeterAutoLoggingGroupBox, "MeterAutoLoggingGroupBox")
        Me.MeterAutoLoggingGroupBox.Name = "MeterAutoLoggingGroupBox"
        Me.MeterAutoLoggingGroupBox.TabStop = False
        '
        'MeterAutoRecordIntervalDateTimePicker
        '
        resources.ApplyResources(Me.MeterAutoRecordIntervalDateTimePicker, "MeterAutoRecordIntervalDateTimePicker")
        Me.MeterAutoRecordIntervalDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.MeterAutoRecordIntervalDateTimePicker.Name = "MeterAutoRecordIntervalDateTimePicker"
        Me.MeterAutoRecordIntervalDateTimePicker.ShowUpDown = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'MeterDateTimeGroupBox
        '
        Me.MeterDateTimeGroupBox.Controls.Add(Me.MeterTimeDateTimePicker)
        Me.MeterDateTimeGroupBox.Controls.Add(Me.MeterDateDateTimePicker)
        Me.MeterDateTimeGroupBox.Controls.Add(Me.SynchronizeWithComputerTimeCheckBox)
        resources.ApplyResources(Me.MeterDateTimeGroupBox, "MeterDateTimeGroupBox")
        Me.MeterDateTimeGroupBox.Name = "MeterDateTimeGroupBox"
        Me.MeterDateTimeGroupBox.TabStop = False
        '
        'MeterTimeDateTimePicker
        '
        resources.ApplyResources(Me.MeterTimeDateTimePicker, "MeterTimeDateTimePicker")
        Me.MeterTimeDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.MeterTimeDateTimePicker.Name = "MeterTimeDateTimePicker"
        Me.MeterTimeDateTimePicker.ShowUpDown = True
        Me.MeterTimeDateTimePicker.Value = New Date(2013, 12, 6, 21, 21, 26, 687)
        '
        'MeterDateDateTimePicker
        '
        resources.ApplyResources(Me.MeterDateDateTimePicker, "MeterDateDateTimePicker")
        Me.MeterDateDateTimePicker.Name = "MeterDateDateTimePicker"
        Me.MeterDateDateTimePicker.Value = New Date(2013, 12, 6, 21, 14, 56, 984)
        '
        'SynchronizeWithComputerTimeCheckBox
        '
        resources.ApplyResources(Me.SynchronizeWithComputerTimeCheckBox, "SynchronizeWithComputerTimeCheckBox")
        Me.SynchronizeWithComputerTimeCheckBox.Checked = True
        Me.SynchronizeWithComputerTimeCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SynchronizeWithComputerTimeCheckBox.Name = "SynchronizeWithComputerTimeCheckBox"
        Me.SynchronizeWithComputerTimeCheckBox.UseVisualStyleBackColor = True
        '
        'DateTimeTimer
        '
        Me.DateTimeTimer.Interval = 500
        '
        'OptionsForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelButton_
        Me.Controls.Add(Me.OptionsPanel)
        Me.Controls.Add(Me.OptionsTreeView)
        Me.Controls.Add(Me.ApplyButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.CancelButton_)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OptionsForm"
        Me.ShowInTaskbar = False
        Me.PcAutoLoggingGroupBox.ResumeLayout(False)
        Me.PcAutoLoggingGroupBox.PerformLayout()
        CType(Me.RealTimeGraphYScaleMaxNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RealtimeGraphYScaleMinNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PcPanel.ResumeLayout(False)
        Me.SerialPortGroupBox.ResumeLayout(False)
        Me.SerialPortGroupBox.PerformLayout()
        Me.GraphGroupBox.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.GraphBackColorPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.T2GraphColorPanel.ResumeLayout(False)
        Me.T2GraphColorPanel.PerformLayout()
        CType(Me.T2GraphColorPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GraphYScaleGroupBox.ResumeLayout(False)
        Me.LogGraphYScaleGroupBox.ResumeLayout(False)
        Me.LogGraphYScaleGroupBox.PerformLayout()
        Me.LogGraphYScaleManuGroupBox.ResumeLayout(False)
        Me.LogGraphYScaleManuGroupBox.PerformLayout()
        CType(Me.LogGraphYScaleMaxNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogGraphYScaleMinNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RealTimeGraphYScaleGroupBox.ResumeLayout(False)
        Me.RealTimeGraphYScaleGroupBox.PerformLayout()
        Me.T1GraphColorPanel.ResumeLayout(False)
        Me.T1GraphColorPanel.PerformLayout()
        CType(Me.T1GraphColorPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.OptionsPanel.ResumeLayout(False)
        Me.MeterPanel.ResumeLayout(False)
        Me.MeterPanel.PerformLayout()
        Me.T2OffsetGroupBox.ResumeLayout(False)
        Me.T2OffsetGroupBox.PerformLayout()
        CType(Me.T2OffsetNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.T1OffsetGroupBox.ResumeLayout(False)
        Me.T1OffsetGroupBox.PerformLayout()
        CType(Me.T1OffsetNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AlarmGroupBox.ResumeLayout(False)
        Me.T2AlarmGroupBox.ResumeLayout(False)
        Me.T2AlarmGroupBox.PerformLayout()
        CType(Me.T2LowAlarmNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T2HighAlarmNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.T1AlarmGroupBox.ResumeLayout(False)
        Me.T1AlarmGroupBox.PerformLayout()
        CType(Me.T1LowAlarmNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T1HighAlarmNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MeterAutoLoggingGroupBox.ResumeLayout(False)
        Me.MeterAutoLoggingGroupBox.PerformLayout()
        Me.MeterDateTimeGroupBox.ResumeLayout(False)
        Me.MeterDateTimeGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CancelButton_ As System.Windows.Forms.Button
    Friend WithEvents PcAutoLoggingGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents PcAutoLoggingIntervalDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents PcAutoLoggingIntervalLabel As System.Windows.Forms.Label
    Friend WithEvents T1GraphColorLabel As System.Windows.Forms.Label
    Friend WithEvents RealTimeGraphYScaleMaxNumericUpDown As Selverix.Controls.MeasurementUpDown
    Friend WithEvents RealtimeGraphYScaleMinNumericUpDown As Selverix.Controls.MeasurementUpDown
    Friend WithEvents RealtimeGraphYScaleMaxLabel As System.Windows.Forms.Label
    Friend WithEvents RealtimeGraphYScaleMinLabel As System.Windows.Forms.Label
    Friend WithEvents T1GraphColorPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents OptionsTreeView As System.Windows.Forms.TreeView
    Friend WithEvents PcPanel As System.Windows.Forms.Panel
    Friend WithEvents GraphYScaleGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents OptionsPanel As System.Windows.Forms.Panel
    Friend WithEvents MeterPanel As System.Windows.Forms.Panel
    Friend WithEvents T1HighAlarmNumericUpDown As Selverix.Controls.MeasurementUpDown
    Friend WithEvents T1HighAlarmLabel As System.Windows.Forms.Label
    Friend WithEvents MeterDateTimeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SynchronizeWithComputerTimeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LogGraphYScaleGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents LogGraphYScaleAutoCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LogGraphYScaleManuGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents LogGraphYScaleMaxNumericUpDown As Selverix.Controls.MeasurementUpDown
    Friend WithEvents LogGraphYScaleMinNumericUpDown As Selverix.Controls.MeasurementUpDown
    Friend WithEvents LogGraphYScaleMaxLabel As System.Windows.Forms.Label
    Friend WithEvents LogGraphYScaleMinLabel As System.Windows.Forms.Label
    Friend WithEvents RealTimeGraphYScaleGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DateTimeTimer As System.Windows.Forms.Timer
    Friend WithEvents MeterAutoLoggingCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MeterAutoLoggingGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MeterAutoRecordIntervalDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MeterTimeDateTimePicker As Ixbetra.Controls.DateTimePickerUser
    Friend WithEvents MeterDateDateTimePicker As Ixbetra.Controls.DateTimePickerUser
    Friend WithEvents AlarmGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents T2GraphColorPanel As System.Windows.Forms.Panel
    Friend WithEvents T2GraphColorLabel As System.Windows.Forms.Label
    Friend WithEvents T2GraphColorPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents T1GraphColorPanel As System.Windows.Forms.Panel
    Friend WithEvents T1LowAlarmNumericUpDown As Selverix.Controls.MeasurementUpDown
    Friend WithEvents T1LowAlarmLabel As System.Windows.Forms.Label
    Friend WithEvents T2HighAlarmLabel As System.Windows.Forms.Label
    Friend WithEvents T2LowAlarmNumericUpDown As Selverix.Controls.MeasurementUpDown
    Friend WithEvents T2HighAlarmNumericUpDown As Selverix.Controls.MeasurementUpDown
    Friend WithEvents T2LowAlarmLabel As System.Windows.Forms.Label
    Friend WithEvents T2OffsetLabel As System.Windows.Forms.Label
    Friend WithEvents T2OffsetNumericUpDown As Selverix.Controls.MeasurementUpDown
    Friend WithEvents T1OffsetLabel As System.Windows.Forms.Label
    Friend WithEvents T1OffsetNumericUpDown As Selverix.Controls.MeasurementUpDown
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PcUnitComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents T2OffsetGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents T1OffsetGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents T2AlarmGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents T1AlarmGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents GraphGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GraphBackColorPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents SerialPortGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SerialPortComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents AutoPortCheckBox As System.Windows.Forms.CheckBox
End Class
