<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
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

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewChartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.StartRecordingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StopRecordingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.UploadRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DownloadMeasurementsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.EraseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BottomStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.MessageToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LogCountToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PortStatusToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.OptionsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.ViewChartToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.StartRecordingToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.StopRecordingToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.UploadRecordsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DownloadMeasurementsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.EraseToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConnectToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.TopStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.DateTimeToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Open2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.Exit2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewChart2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Connect2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.Options2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StartRecording2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StopRecording2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.Upload2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DownloadMeasurements2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.Erase2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClientPanel = New System.Windows.Forms.Panel()
        Me.MainTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.LcdPanel = New System.Windows.Forms.Panel()
        Me.LcdPictureBox = New System.Windows.Forms.PictureBox()
        Me.KeysPanel = New System.Windows.Forms.Panel()
        Me.QueryNowMeasurementTimer = New System.Windows.Forms.Timer(Me.components)
        Me.MonitorPortTimer = New System.Windows.Forms.Timer(Me.components)
        Me.MeterInputComboBox = New System.Windows.Forms.ComboBox()
        Me.MenuStrip1.SuspendLayout()
        Me.BottomStatusStrip.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TopStatusStrip.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ClientPanel.SuspendLayout()
        Me.MainTableLayoutPanel.SuspendLayout()
        Me.LcdPanel.SuspendLayout()
        CType(Me.LcdPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ViewToolStripMenuItem, Me.ToolsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(301, 24)
        Me.MenuStrip1.TabIndex = 9
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.ToolStripSeparator22, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.OpenToolStripMenuItem.Text = "&Open file..."
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(180, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewChartToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(47, 20)
        Me.ViewToolStripMenuItem.Text = "&View"
        '
        'ViewChartToolStripMenuItem
        '
        Me.ViewChartToolStripMenuItem.CheckOnClick = True
        Me.ViewChartToolStripMenuItem.Image = CType(resources.GetObject("ViewChartToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewChartToolStripMenuItem.Name = "ViewChartToolStripMenuItem"
        Me.ViewChartToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.ViewChartToolStripMenuItem.Text = "&Measurements chart..."
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConnectToolStripMenuItem, Me.ToolStripSeparator7, Me.OptionsToolStripMenuItem, Me.ToolStripSeparator5, Me.StartRecordingToolStripMenuItem, Me.StopRecordingToolStripMenuItem, Me.ToolStripSeparator1, Me.UploadRecordsToolStripMenuItem, Me.DownloadMeasurementsToolStripMenuItem, Me.ToolStripSeparator2, Me.EraseToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(51, 20)
        Me.ToolsToolStripMenuItem.Text = "&Tools"
        '
        'ConnectToolStripMenuItem
        '
        Me.ConnectToolStripMenuItem.Image = CType(resources.GetObject("ConnectToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ConnectToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Silver
        Me.ConnectToolStripMenuItem.Name = "ConnectToolStripMenuItem"
        Me.ConnectToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.ConnectToolStripMenuItem.Text = "&Connect"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(248, 6)
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Image = CType(resources.GetObject("OptionsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OptionsToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.OptionsToolStripMenuItem.Text = "&Options..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(248, 6)
        '
        'StartRecordingToolStripMenuItem
        '
        Me.StartRecordingToolStripMenuItem.Image = CType(resources.GetObject("StartRecordingToolStripMenuItem.Image"), System.Drawing.Image)
        Me.StartRecordingToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.StartRecordingToolStripMenuItem.Name = "StartRecordingToolStripMenuItem"
        Me.StartRecordingToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.StartRecordingToolStripMenuItem.Text = "&Start to log measurements..."
        '
        'StopRecordingToolStripMenuItem
        '
        Me.StopRecordingToolStripMenuItem.Image = CType(resources.GetObject("StopRecordingToolStripMenuItem.Image"), System.Drawing.Image)
        Me.StopRecordingToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.StopRecordingToolStripMenuItem.Name = "StopRecordingToolStripMenuItem"
        Me.StopRecordingToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.StopRecordingToolStripMenuItem.Text = "S&top to log measurements"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(248, 6)
        '
        'UploadRecordsToolStripMenuItem
        '
        Me.UploadRecordsToolStripMenuItem.Image = CType(resources.GetObject("UploadRecordsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.UploadRecordsToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Silver
        Me.UploadRecordsToolStripMenuItem.Name = "UploadRecordsToolStripMenuItem"
        Me.UploadRecordsToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.UploadRecordsToolStripMenuItem.Text = "&Upload..."
        Me.UploadRecordsToolStripMenuItem.Visible = False
        '
        'DownloadMeasurementsToolStripMenuItem
        '
        Me.DownloadMeasurementsToolStripMenuItem.Image = CType(resources.GetObject("DownloadMeasurementsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DownloadMeasurementsToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Silver
        Me.DownloadMeasurementsToolStripMenuItem.Name = "DownloadMeasurementsToolStripMenuItem"
        Me.DownloadMeasurementsToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.DownloadMeasurementsToolStripMenuItem.Text = "Do&wnload measurements log..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(248, 6)
        '
        'EraseToolStripMenuItem
        '
        Me.EraseToolStripMenuItem.Image = CType(resources.GetObject("EraseToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EraseToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.EraseToolStripMenuItem.Name = "EraseToolStripMenuItem"
        Me.EraseToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.EraseToolStripMenuItem.Text = "&Erase"
        '
        'BottomStatusStrip
        '
        Me.BottomStatusStrip.BackColor = System.Drawing.SystemColors.Control
        Me.BottomStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MessageToolStripStatusLabel, Me.LogCountToolStripStatusLabel, Me.PortStatusToolStripStatusLabel})
        Me.BottomStatusStrip.Location = New System.Drawing.Point(0, 448)
        Me.BottomStatusStrip.Name = "BottomStatusStrip"
        Me.BottomStatusStrip.ShowItemToolTips = True
        Me.BottomStatusStrip.Size = New System.Drawing.Size(301, 25)
        Me.BottomStatusStrip.TabIndex = 10
        Me.BottomStatusStrip.Text = "StatusStrip1"
        '
        'MessageToolStripStatusLabel
        '
        Me.MessageToolStripStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.MessageToolStripStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.MessageToolStripStatusLabel.Name = "MessageToolStripStatusLabel"
        Me.MessageToolStripStatusLabel.Size = New System.Drawing.Size(196, 20)
        Me.MessageToolStripStatusLabel.Spring = True
        Me.MessageToolStripStatusLabel.ToolTipText = "Messge"
        '
        'LogCountToolStripStatusLabel
        '
        Me.LogCountToolStripStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.LogCountToolStripStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.LogCountToolStripStatusLabel.Name = "LogCountToolStripStatusLabel"
        Me.LogCountToolStripStatusLabel.Size = New System.Drawing.Size(27, 20)
        Me.LogCountToolStripStatusLabel.Text = "-/-"
        Me.LogCountToolStripStatusLabel.ToolTipText = "Total number of  stored sound level logs/The storage capacity of sound level log"
        '
        'PortStatusToolStripStatusLabel
        '
        Me.PortStatusToolStripStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.PortStatusToolStripStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.PortStatusToolStripStatusLabel.ForeColor = System.Drawing.Color.Red
        Me.PortStatusToolStripStatusLabel.Name = "PortStatusToolStripStatusLabel"
        Me.PortStatusToolStripStatusLabel.Size = New System.Drawing.Size(63, 20)
        Me.PortStatusToolStripStatusLabel.Text = "No COM"
        Me.PortStatusToolStripStatusLabel.ToolTipText = "Port name"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripButton, Me.ToolStripSeparator8, Me.OptionsToolStripButton, Me.ToolStripSeparator24, Me.ViewChartToolStripButton, Me.toolStripSeparator6, Me.StartRecordingToolStripButton, Me.StopRecordingToolStripButton, Me.ToolStripSeparator9, Me.UploadRecordsToolStripButton, Me.DownloadMeasurementsToolStripButton, Me.ToolStripSeparator10, Me.EraseToolStripButton, Me.ToolStripSeparator23, Me.ConnectToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(301, 25)
        Me.ToolStrip1.TabIndex = 11
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenToolStripButton.Text = "Open file"
        Me.OpenToolStripButton.ToolTipText = "Open file"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'OptionsToolStripButton
        '
        Me.OptionsToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OptionsToolStripButton.Image = CType(resources.GetObject("OptionsToolStripButton.Image"), System.Drawing.Image)
        Me.OptionsToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.OptionsToolStripButton.Name = "OptionsToolStripButton"
        Me.OptionsToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OptionsToolStripButton.Text = "Options"
        Me.OptionsToolStripButton.ToolTipText = "Options"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(6, 25)
        '
        'ViewChartToolStripButton
        '
        Me.ViewChartToolStripButton.CheckOnClick = True
        Me.ViewChartToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ViewChartToolStripButton.Image = CType(resources.GetObject("ViewChartToolStripButton.Image"), System.Drawing.Image)
        Me.ViewChartToolStripButton.Name = "ViewChartToolStripButton"
        Me.ViewChartToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.ViewChartToolStripButton.Text = "Measurements chart"
        '
        'toolStripSeparator6
        '
        Me.toolStripSeparator6.Name = "toolStripSeparator6"
        Me.toolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'StartRecordingToolStripButton
        '
        Me.StartRecordingToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.StartRecordingToolStripButton.Image = CType(resources.GetObject("StartRecordingToolStripButton.Image"), System.Drawing.Image)
        Me.StartRecordingToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.StartRecordingToolStripButton.Name = "StartRecordingToolStripButton"
        Me.StartRecordingToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.StartRecordingToolStripButton.Text = "Start to log measurements"
        Me.StartRecordingToolStripButton.ToolTipText = "Start to log measurements"
        '
        'StopRecordingToolStripButton
        '
        Me.StopRecordingToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.StopRecordingToolStripButton.Image = CType(resources.GetObject("StopRecordingToolStripButton.Image"), System.Drawing.Image)
        Me.StopRecordingToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.StopRecordingToolStripButton.Name = "StopRecordingToolStripButton"
        Me.StopRecordingToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.StopRecordingToolStripButton.Text = "Stop to log measurements"
        Me.StopRecordingToolStripButton.ToolTipText = "Stop to log measurements"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'UploadRecordsToolStripButton
        '
        Me.UploadRecordsToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.UploadRecordsToolStripButton.Image = CType(resources.GetObject("UploadRecordsToolStripButton.Image"), System.Drawing.Image)
        Me.UploadRecordsToolStripButton.ImageTransparentColor = System.Drawing.Color.Silver
        Me.UploadRecordsToolStripButton.Name = "UploadRecordsToolStripButton"
        Me.UploadRecordsToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.UploadRecordsToolStripButton.Text = "&Upload"
        Me.UploadRecordsToolStripButton.ToolTipText = "Upload measurement record into meter."
        Me.UploadRecordsToolStripButton.Visible = False
        '
        'DownloadMeasurementsToolStripButton
        '
        Me.DownloadMeasurementsToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DownloadMeasurementsToolStripButton.Image = CType(resources.GetObject("DownloadMeasurementsToolStripButton.Image"), System.Drawing.Image)
        Me.DownloadMeasurementsToolStripButton.ImageTransparentColor = System.Drawing.Color.Silver
        Me.DownloadMeasurementsToolStripButton.Name = "DownloadMeasurementsToolStripButton"
        Me.DownloadMeasurementsToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.DownloadMeasurementsToolStripButton.Text = "Download measurements log"
        Me.DownloadMeasurementsToolStripButton.ToolTipText = "Download measurements log"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 25)
        '
        'EraseToolStripButton
        '
        Me.EraseToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.EraseToolStripButton.Image = CType(resources.GetObject("EraseToolStripButton.Image"), System.Drawing.Image)
        Me.EraseToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EraseToolStripButton.Name = "EraseToolStripButton"
        Me.EraseToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.EraseToolStripButton.Text = "Erase"
        Me.EraseToolStripButton.ToolTipText = "Erase"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(6, 25)
        '
        'ConnectToolStripButton
        '
        Me.ConnectToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ConnectToolStripButton.Image = CType(resources.GetObject("ConnectToolStripButton.Image"), System.Drawing.Image)
        Me.ConnectToolStripButton.ImageTransparentColor = System.Drawing.Color.Silver
        Me.ConnectToolStripButton.Name = "ConnectToolStripButton"
        Me.ConnectToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.ConnectToolStripButton.Text = "Connect"
        Me.ConnectToolStripButton.ToolTipText = "Connect"
        '
        'TopStatusStrip
        '
        Me.TopStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateTimeToolStripStatusLabel})
        Me.TopStatusStrip.Location = New System.Drawing.Point(0, 426)
        Me.TopStatusStrip.Name = "TopStatusStrip"
        Me.TopStatusStrip.Size = New System.Drawing.Size(301, 22)
        Me.TopStatusStrip.TabIndex = 12
        Me.TopStatusStrip.Text = "StatusStrip2"
        '
        'DateTimeToolStripStatusLabel
        '
        Me.DateTimeToolStripStatusLabel.BackColor = System.Drawing.SystemColors.Control
        Me.DateTimeToolStripStatusLabel.Name = "DateTimeToolStripStatusLabel"
        Me.DateTimeToolStripStatusLabel.Size = New System.Drawing.Size(286, 17)
        Me.DateTimeToolStripStatusLabel.Spring = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem6, Me.ToolStripMenuItem8})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(108, 70)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Open2ToolStripMenuItem, Me.ToolStripSeparator14, Me.Exit2ToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(107, 22)
        Me.ToolStripMenuItem1.Text = "&File"
        '
        'Open2ToolStripMenuItem
        '
        Me.Open2ToolStripMenuItem.Image = CType(resources.GetObject("Open2ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.Open2ToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Open2ToolStripMenuItem.Name = "Open2ToolStripMenuItem"
        Me.Open2ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.Open2ToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.Open2ToolStripMenuItem.Text = "&Open file..."
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(180, 6)
        '
        'Exit2ToolStripMenuItem
        '
        Me.Exit2ToolStripMenuItem.Name = "Exit2ToolStripMenuItem"
        Me.Exit2ToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.Exit2ToolStripMenuItem.Text = "E&xit"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewChart2ToolStripMenuItem})
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(107, 22)
        Me.ToolStripMenuItem6.Text = "&View"
        '
        'ViewChart2ToolStripMenuItem
        '
        Me.ViewChart2ToolStripMenuItem.CheckOnClick = True
        Me.ViewChart2ToolStripMenuItem.Image = CType(resources.GetObject("ViewChart2ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewChart2ToolStripMenuItem.Name = "ViewChart2ToolStripMenuItem"
        Me.ViewChart2ToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.ViewChart2ToolStripMenuItem.Text = "&Measurements chart..."
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Connect2ToolStripMenuItem, Me.ToolStripSeparator15, Me.Options2ToolStripMenuItem, Me.StartRecording2ToolStripMenuItem, Me.StopRecording2ToolStripMenuItem, Me.ToolStripSeparator17, Me.Upload2ToolStripMenuItem, Me.DownloadMeasurements2ToolStripMenuItem, Me.ToolStripSeparator18, Me.Erase2ToolStripMenuItem})
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(107, 22)
        Me.ToolStripMenuItem8.Text = "&Tools"
        '
        'Connect2ToolStripMenuItem
        '
        Me.Connect2ToolStripMenuItem.Image = CType(resources.GetObject("Connect2ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.Connect2ToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Connect2ToolStripMenuItem.Name = "Connect2ToolStripMenuItem"
        Me.Connect2ToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.Connect2ToolStripMenuItem.Text = "&Connect"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(248, 6)
        '
        'Options2ToolStripMenuItem
        '
        Me.Options2ToolStripMenuItem.Image = CType(resources.GetObject("Options2ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.Options2ToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.Options2ToolStripMenuItem.Name = "Options2ToolStripMenuItem"
        Me.Options2ToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.Options2ToolStripMenuItem.Text = "&Options..."
        '
        'StartRecording2ToolStripMenuItem
        '
        Me.StartRecording2ToolStripMenuItem.Image = CType(resources.GetObject("StartRecording2ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.StartRecording2ToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.StartRecording2ToolStripMenuItem.Name = "StartRecording2ToolStripMenuItem"
        Me.StartRecording2ToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.StartRecording2ToolStripMenuItem.Text = "&Start to log measurements..."
        '
        'StopRecording2ToolStripMenuItem
        '
        Me.StopRecording2ToolStripMenuItem.Image = CType(resources.GetObject("StopRecording2ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.StopRecording2ToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.StopRecording2ToolStripMenuItem.Name = "StopRecording2ToolStripMenuItem"
        Me.StopRecording2ToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.StopRecording2ToolStripMenuItem.Text = "S&top to log measurements"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(248, 6)
        '
        'Upload2ToolStripMenuItem
        '
        Me.Upload2ToolStripMenuItem.Image = CType(resources.GetObject("Upload2ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.Upload2ToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Silver
        Me.Upload2ToolStripMenuItem.Name = "Upload2ToolStripMenuItem"
        Me.Upload2ToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.Upload2ToolStripMenuItem.Text = "&Upload..."
        Me.Upload2ToolStripMenuItem.Visible = False
        '
        'DownloadMeasurements2ToolStripMenuItem
        '
        Me.DownloadMeasurements2ToolStripMenuItem.Image = CType(resources.GetObject("DownloadMeasurements2ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DownloadMeasurements2ToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Silver
        Me.DownloadMeasurements2ToolStripMenuItem.Name = "DownloadMeasurements2ToolStripMenuItem"
        Me.DownloadMeasurements2ToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.DownloadMeasurements2ToolStripMenuItem.Text = "Do&wnload measurements log..."
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(248, 6)
        '
        'Erase2ToolStripMenuItem
        '
        Me.Erase2ToolStripMenuItem.Image = CType(resources.GetObject("Erase2ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.Erase2ToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.Erase2ToolStripMenuItem.Name = "Erase2ToolStripMenuItem"
        Me.Erase2ToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.Erase2ToolStripMenuItem.Text = "&Erase"
        '
        'ClientPanel
        '
        Me.ClientPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientPanel.Controls.Add(Me.MainTableLayoutPanel)
        Me.ClientPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClientPanel.Location = New System.Drawing.Point(0, 49)
        Me.ClientPanel.Name = "ClientPanel"
        Me.ClientPanel.Size = New System.Drawing.Size(301, 377)
        Me.ClientPanel.TabIndex = 14
        '
        'MainTableLayoutPanel
        '
        Me.MainTableLayoutPanel.BackColor = System.Drawing.Color.Silver
        Me.MainTableLayoutPanel.ColumnCount = 1
        Me.MainTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainTableLayoutPanel.Controls.Add(Me.LcdPanel, 0, 0)
        Me.MainTableLayoutPanel.Controls.Add(Me.KeysPanel, 0, 1)
        Me.MainTableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTableLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainTableLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.MainTableLayoutPanel.Name = "MainTableLayoutPanel"
        Me.MainTableLayoutPanel.RowCount = 2
        Me.MainTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.MainTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.MainTableLayoutPanel.Size = New System.Drawing.Size(301, 377)
        Me.MainTableLayoutPanel.TabIndex = 16
        '
        'LcdPanel
        '
        Me.LcdPanel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LcdPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LcdPanel.Controls.Add(Me.LcdPictureBox)
        Me.LcdPanel.Location = New System.Drawing.Point(50, 8)
        Me.LcdPanel.Margin = New System.Windows.Forms.Padding(8)
        Me.LcdPanel.Name = "LcdPanel"
        Me.LcdPanel.Size = New System.Drawing.Size(200, 157)
        Me.LcdPanel.TabIndex = 16
        '
        'LcdPictureBox
        '
        Me.LcdPictureBox.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LcdPictureBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LcdPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LcdPictureBox.Location = New System.Drawing.Point(24, 7)
        Me.LcdPictureBox.Margin = New System.Windows.Forms.Padding(8)
        Me.LcdPictureBox.Name = "LcdPictureBox"
        Me.LcdPictureBox.Size = New System.Drawing.Size(146, 115)
        Me.LcdPictureBox.TabIndex = 0
        Me.LcdPictureBox.TabStop = False
        '
        'KeysPanel
        '
        Me.KeysPanel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.KeysPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeysPanel.Location = New System.Drawing.Point(15, 197)
        Me.KeysPanel.Name = "KeysPanel"
        Me.KeysPanel.Size = New System.Drawing.Size(271, 155)
        Me.KeysPanel.TabIndex = 17
        '
        'QueryNowMeasurementTimer
        '
        Me.QueryNowMeasurementTimer.Interval = 200
        '
        'MonitorPortTimer
        '
        Me.MonitorPortTimer.Interval = 1000
        '
        'MeterInputComboBox
        '
        Me.MeterInputComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MeterInputComboBox.FormattingEnabled = True
        Me.MeterInputComboBox.Items.AddRange(New Object() {"Single", "Dual"})
        Me.MeterInputComboBox.Location = New System.Drawing.Point(180, 0)
        Me.MeterInputComboBox.Name = "MeterInputComboBox"
        Me.MeterInputComboBox.Size = New System.Drawing.Size(109, 21)
        Me.MeterInputComboBox.TabIndex = 15
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(301, 473)
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.MeterInputComboBox)
        Me.Controls.Add(Me.ClientPanel)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.TopStatusStrip)
        Me.Controls.Add(Me.BottomStatusStrip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.BottomStatusStrip.ResumeLayout(False)
        Me.BottomStatusStrip.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TopStatusStrip.ResumeLayout(False)
        Me.TopStatusStrip.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ClientPanel.ResumeLayout(False)
        Me.MainTableLayoutPanel.ResumeLayout(False)
        Me.LcdPanel.ResumeLayout(False)
        CType(Me.LcdPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents BottomStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents StartRecordingToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StartRecordingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MessageToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents LogCountToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PortStatusToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StopRecordingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StopRecordingToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents UploadRecordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadMeasurementsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EraseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConnectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OptionsToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UploadRecordsToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DownloadMeasurementsToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EraseToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ConnectToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents TopStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents DateTimeToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Open2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Exit2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Upload2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ClientPanel As System.Windows.Forms.Panel
    Friend WithEvents QueryNowMeasurementTimer As System.Windows.Forms.Timer
    Friend WithEvents MonitorPortTimer As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ViewChartToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ViewChartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewChart2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Connect2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Options2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartRecording2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StopRecording2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadMeasurements2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Erase2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MainTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LcdPanel As System.Windows.Forms.Panel
    Friend WithEvents LcdPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents KeysPanel As System.Windows.Forms.Panel
    Friend WithEvents MeterInputComboBox As System.Windows.Forms.ComboBox

End Class
