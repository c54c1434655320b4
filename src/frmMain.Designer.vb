<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Main = New System.Windows.Forms.TabPage()
        Me.ResultsPanel = New System.Windows.Forms.Panel()
        Me.ResultsSplitPanel = New System.Windows.Forms.SplitContainer()
        Me.ResultsGrid = New ZenPricesDesktop.usrDataGridView()
        Me.ImageStatus = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Service = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Status = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ResultsJump = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.EnlargePricesButton = New System.Windows.Forms.Button()
        Me.StripDownButton = New System.Windows.Forms.Button()
        Me.StatusText = New System.Windows.Forms.Label()
        Me.LayoutMainPage = New System.Windows.Forms.TableLayoutPanel()
        Me.Heading = New System.Windows.Forms.PictureBox()
        Me.SearchLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.SearchKeywords = New System.Windows.Forms.TextBox()
        Me.SearchMain = New System.Windows.Forms.Button()
        Me.FlowCheckboxes = New System.Windows.Forms.FlowLayoutPanel()
        Me.Amazon = New System.Windows.Forms.CheckBox()
        Me.CNET = New System.Windows.Forms.CheckBox()
        Me.PriceRunner = New System.Windows.Forms.CheckBox()
        Me.MySimon = New System.Windows.Forms.CheckBox()
        Me.PriceWatch = New System.Windows.Forms.CheckBox()
        Me.NexTag = New System.Windows.Forms.CheckBox()
        Me.eBay = New System.Windows.Forms.CheckBox()
        Me.MainTabset = New System.Windows.Forms.TabControl()
        Me.AmazonProcessor = New System.Windows.Forms.Timer(Me.components)
        Me.ResultIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.AmazonDone = New System.Windows.Forms.Timer(Me.components)
        Me.CNETDone = New System.Windows.Forms.Timer(Me.components)
        Me.PriceRunnerDone = New System.Windows.Forms.Timer(Me.components)
        Me.MySimonDone = New System.Windows.Forms.Timer(Me.components)
        Me.PriceWatchDone = New System.Windows.Forms.Timer(Me.components)
        Me.NexTagDone = New System.Windows.Forms.Timer(Me.components)
        Me.eBayDone = New System.Windows.Forms.Timer(Me.components)
        Me.OverallStatus = New System.Windows.Forms.Timer(Me.components)
        Me.Main.SuspendLayout()
        Me.ResultsPanel.SuspendLayout()
        Me.ResultsSplitPanel.Panel1.SuspendLayout()
        Me.ResultsSplitPanel.Panel2.SuspendLayout()
        Me.ResultsSplitPanel.SuspendLayout()
        CType(Me.ResultsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutMainPage.SuspendLayout()
        CType(Me.Heading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SearchLayout.SuspendLayout()
        Me.FlowCheckboxes.SuspendLayout()
        Me.MainTabset.SuspendLayout()
        Me.SuspendLayout()
        '
        'Main
        '
        Me.Main.Controls.Add(Me.ResultsPanel)
        Me.Main.Controls.Add(Me.LayoutMainPage)
        Me.Main.Location = New System.Drawing.Point(4, 22)
        Me.Main.Name = "Main"
        Me.Main.Padding = New System.Windows.Forms.Padding(3)
        Me.Main.Size = New System.Drawing.Size(702, 436)
        Me.Main.TabIndex = 0
        Me.Main.Text = "Keywords"
        Me.Main.UseVisualStyleBackColor = True
        '
        'ResultsPanel
        '
        Me.ResultsPanel.Controls.Add(Me.ResultsSplitPanel)
        Me.ResultsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResultsPanel.Location = New System.Drawing.Point(3, 3)
        Me.ResultsPanel.Name = "ResultsPanel"
        Me.ResultsPanel.Size = New System.Drawing.Size(696, 430)
        Me.ResultsPanel.TabIndex = 15
        Me.ResultsPanel.Visible = False
        '
        'ResultsSplitPanel
        '
        Me.ResultsSplitPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResultsSplitPanel.Location = New System.Drawing.Point(0, 0)
        Me.ResultsSplitPanel.Name = "ResultsSplitPanel"
        Me.ResultsSplitPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'ResultsSplitPanel.Panel1
        '
        Me.ResultsSplitPanel.Panel1.Controls.Add(Me.ResultsGrid)
        '
        'ResultsSplitPanel.Panel2
        '
        Me.ResultsSplitPanel.Panel2.Controls.Add(Me.EnlargePricesButton)
        Me.ResultsSplitPanel.Panel2.Controls.Add(Me.StripDownButton)
        Me.ResultsSplitPanel.Panel2.Controls.Add(Me.StatusText)
        Me.ResultsSplitPanel.Size = New System.Drawing.Size(696, 430)
        Me.ResultsSplitPanel.SplitterDistance = 376
        Me.ResultsSplitPanel.TabIndex = 1
        '
        'ResultsGrid
        '
        Me.ResultsGrid.AllowUserToAddRows = False
        Me.ResultsGrid.AllowUserToDeleteRows = False
        Me.ResultsGrid.AllowUserToResizeColumns = False
        Me.ResultsGrid.AllowUserToResizeRows = False
        Me.ResultsGrid.BackgroundColor = System.Drawing.Color.White
        Me.ResultsGrid.BackImage = CType(resources.GetObject("ResultsGrid.BackImage"), System.Drawing.Image)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ResultsGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.ResultsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ResultsGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ImageStatus, Me.Service, Me.Status, Me.ResultsJump})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ResultsGrid.DefaultCellStyle = DataGridViewCellStyle2
        Me.ResultsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResultsGrid.Location = New System.Drawing.Point(0, 0)
        Me.ResultsGrid.MultiSelect = False
        Me.ResultsGrid.Name = "ResultsGrid"
        Me.ResultsGrid.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ResultsGrid.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.ResultsGrid.RowHeadersVisible = False
        Me.ResultsGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ResultsGrid.Size = New System.Drawing.Size(696, 376)
        Me.ResultsGrid.TabIndex = 0
        '
        'ImageStatus
        '
        Me.ImageStatus.HeaderText = ""
        Me.ImageStatus.Name = "ImageStatus"
        Me.ImageStatus.ReadOnly = True
        Me.ImageStatus.Width = 30
        '
        'Service
        '
        Me.Service.HeaderText = "Service"
        Me.Service.Name = "Service"
        Me.Service.ReadOnly = True
        Me.Service.Width = 200
        '
        'Status
        '
        Me.Status.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Status.HeaderText = "Status"
        Me.Status.Name = "Status"
        Me.Status.ReadOnly = True
        '
        'ResultsJump
        '
        Me.ResultsJump.HeaderText = "Results"
        Me.ResultsJump.Name = "ResultsJump"
        Me.ResultsJump.ReadOnly = True
        '
        'EnlargePricesButton
        '
        Me.EnlargePricesButton.Location = New System.Drawing.Point(509, 8)
        Me.EnlargePricesButton.Name = "EnlargePricesButton"
        Me.EnlargePricesButton.Size = New System.Drawing.Size(184, 23)
        Me.EnlargePricesButton.TabIndex = 2
        Me.EnlargePricesButton.Text = "Try Enlarge Prices"
        Me.EnlargePricesButton.UseVisualStyleBackColor = True
        Me.EnlargePricesButton.Visible = False
        '
        'StripDownButton
        '
        Me.StripDownButton.Location = New System.Drawing.Point(8, 8)
        Me.StripDownButton.Name = "StripDownButton"
        Me.StripDownButton.Size = New System.Drawing.Size(200, 23)
        Me.StripDownButton.TabIndex = 1
        Me.StripDownButton.Text = "Try Strip Down (Optimized)"
        Me.StripDownButton.UseVisualStyleBackColor = True
        Me.StripDownButton.Visible = False
        '
        'StatusText
        '
        Me.StatusText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StatusText.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusText.Location = New System.Drawing.Point(0, 0)
        Me.StatusText.Name = "StatusText"
        Me.StatusText.Size = New System.Drawing.Size(696, 50)
        Me.StatusText.TabIndex = 0
        Me.StatusText.Text = "Searching, Please Wait..."
        Me.StatusText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LayoutMainPage
        '
        Me.LayoutMainPage.ColumnCount = 1
        Me.LayoutMainPage.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LayoutMainPage.Controls.Add(Me.Heading, 0, 1)
        Me.LayoutMainPage.Controls.Add(Me.SearchLayout, 0, 2)
        Me.LayoutMainPage.Controls.Add(Me.FlowCheckboxes, 0, 3)
        Me.LayoutMainPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutMainPage.Location = New System.Drawing.Point(3, 3)
        Me.LayoutMainPage.Name = "LayoutMainPage"
        Me.LayoutMainPage.Padding = New System.Windows.Forms.Padding(10)
        Me.LayoutMainPage.RowCount = 5
        Me.LayoutMainPage.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.LayoutMainPage.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 125.0!))
        Me.LayoutMainPage.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.LayoutMainPage.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 103.0!))
        Me.LayoutMainPage.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.LayoutMainPage.Size = New System.Drawing.Size(696, 430)
        Me.LayoutMainPage.TabIndex = 10
        '
        'Heading
        '
        Me.Heading.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Heading.Image = CType(resources.GetObject("Heading.Image"), System.Drawing.Image)
        Me.Heading.InitialImage = CType(resources.GetObject("Heading.InitialImage"), System.Drawing.Image)
        Me.Heading.Location = New System.Drawing.Point(79, 81)
        Me.Heading.Margin = New System.Windows.Forms.Padding(0)
        Me.Heading.Name = "Heading"
        Me.Heading.Size = New System.Drawing.Size(537, 125)
        Me.Heading.TabIndex = 13
        Me.Heading.TabStop = False
        '
        'SearchLayout
        '
        Me.SearchLayout.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.SearchLayout.ColumnCount = 2
        Me.SearchLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 71.42857!))
        Me.SearchLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 28.57143!))
        Me.SearchLayout.Controls.Add(Me.SearchKeywords, 0, 0)
        Me.SearchLayout.Controls.Add(Me.SearchMain, 1, 0)
        Me.SearchLayout.Location = New System.Drawing.Point(78, 212)
        Me.SearchLayout.Name = "SearchLayout"
        Me.SearchLayout.RowCount = 1
        Me.SearchLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.SearchLayout.Size = New System.Drawing.Size(539, 28)
        Me.SearchLayout.TabIndex = 14
        '
        'SearchKeywords
        '
        Me.SearchKeywords.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SearchKeywords.Location = New System.Drawing.Point(3, 3)
        Me.SearchKeywords.MaxLength = 128
        Me.SearchKeywords.Name = "SearchKeywords"
        Me.SearchKeywords.Size = New System.Drawing.Size(379, 24)
        Me.SearchKeywords.TabIndex = 0
        '
        'SearchMain
        '
        Me.SearchMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SearchMain.Location = New System.Drawing.Point(388, 3)
        Me.SearchMain.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.SearchMain.Name = "SearchMain"
        Me.SearchMain.Size = New System.Drawing.Size(75, 24)
        Me.SearchMain.TabIndex = 1
        Me.SearchMain.Text = "Search"
        Me.SearchMain.UseVisualStyleBackColor = True
        '
        'FlowCheckboxes
        '
        Me.FlowCheckboxes.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.FlowCheckboxes.Controls.Add(Me.Amazon)
        Me.FlowCheckboxes.Controls.Add(Me.CNET)
        Me.FlowCheckboxes.Controls.Add(Me.PriceRunner)
        Me.FlowCheckboxes.Controls.Add(Me.MySimon)
        Me.FlowCheckboxes.Controls.Add(Me.PriceWatch)
        Me.FlowCheckboxes.Controls.Add(Me.NexTag)
        Me.FlowCheckboxes.Controls.Add(Me.eBay)
        Me.FlowCheckboxes.Location = New System.Drawing.Point(80, 249)
        Me.FlowCheckboxes.Name = "FlowCheckboxes"
        Me.FlowCheckboxes.Size = New System.Drawing.Size(536, 97)
        Me.FlowCheckboxes.TabIndex = 12
        '
        'Amazon
        '
        Me.Amazon.AutoSize = True
        Me.Amazon.Checked = True
        Me.Amazon.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Amazon.Location = New System.Drawing.Point(3, 3)
        Me.Amazon.Name = "Amazon"
        Me.Amazon.Size = New System.Drawing.Size(64, 17)
        Me.Amazon.TabIndex = 4
        Me.Amazon.Text = "Amazon"
        Me.Amazon.UseVisualStyleBackColor = True
        '
        'CNET
        '
        Me.CNET.AutoSize = True
        Me.CNET.Checked = True
        Me.CNET.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CNET.Location = New System.Drawing.Point(73, 3)
        Me.CNET.Name = "CNET"
        Me.CNET.Size = New System.Drawing.Size(55, 17)
        Me.CNET.TabIndex = 5
        Me.CNET.Text = "CNET"
        Me.CNET.UseVisualStyleBackColor = True
        '
        'PriceRunner
        '
        Me.PriceRunner.AutoSize = True
        Me.PriceRunner.Checked = True
        Me.PriceRunner.CheckState = System.Windows.Forms.CheckState.Checked
        Me.PriceRunner.Location = New System.Drawing.Point(134, 3)
        Me.PriceRunner.Name = "PriceRunner"
        Me.PriceRunner.Size = New System.Drawing.Size(85, 17)
        Me.PriceRunner.TabIndex = 6
        Me.PriceRunner.Text = "PriceRunner"
        Me.PriceRunner.UseVisualStyleBackColor = True
        '
        'MySimon
        '
        Me.MySimon.AutoSize = True
        Me.MySimon.Checked = True
        Me.MySimon.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MySimon.Location = New System.Drawing.Point(225, 3)
        Me.MySimon.Name = "MySimon"
        Me.MySimon.Size = New System.Drawing.Size(69, 17)
        Me.MySimon.TabIndex = 7
        Me.MySimon.Text = "MySimon"
        Me.MySimon.UseVisualStyleBackColor = True
        '
        'PriceWatch
        '
        Me.PriceWatch.AutoSize = True
        Me.PriceWatch.Checked = True
        Me.PriceWatch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.PriceWatch.Location = New System.Drawing.Point(300, 3)
        Me.PriceWatch.Name = "PriceWatch"
        Me.PriceWatch.Size = New System.Drawing.Size(82, 17)
        Me.PriceWatch.TabIndex = 8
        Me.PriceWatch.Text = "PriceWatch"
        Me.PriceWatch.UseVisualStyleBackColor = True
        '
        'NexTag
        '
        Me.NexTag.AutoSize = True
        Me.NexTag.Location = New System.Drawing.Point(388, 3)
        Me.NexTag.Name = "NexTag"
        Me.NexTag.Size = New System.Drawing.Size(64, 17)
        Me.NexTag.TabIndex = 9
        Me.NexTag.Text = "NexTag"
        Me.NexTag.UseVisualStyleBackColor = True
        '
        'eBay
        '
        Me.eBay.AutoSize = True
        Me.eBay.Location = New System.Drawing.Point(458, 3)
        Me.eBay.Name = "eBay"
        Me.eBay.Size = New System.Drawing.Size(50, 17)
        Me.eBay.TabIndex = 10
        Me.eBay.Text = "eBay"
        Me.eBay.UseVisualStyleBackColor = True
        '
        'MainTabset
        '
        Me.MainTabset.Controls.Add(Me.Main)
        Me.MainTabset.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTabset.Location = New System.Drawing.Point(5, 5)
        Me.MainTabset.Name = "MainTabset"
        Me.MainTabset.SelectedIndex = 0
        Me.MainTabset.Size = New System.Drawing.Size(710, 462)
        Me.MainTabset.TabIndex = 9
        '
        'AmazonProcessor
        '
        Me.AmazonProcessor.Interval = 1000
        '
        'ResultIcons
        '
        Me.ResultIcons.ImageStream = CType(resources.GetObject("ResultIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ResultIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.ResultIcons.Images.SetKeyName(0, "")
        Me.ResultIcons.Images.SetKeyName(1, "")
        '
        'AmazonDone
        '
        Me.AmazonDone.Interval = 500
        '
        'CNETDone
        '
        Me.CNETDone.Interval = 500
        '
        'PriceRunnerDone
        '
        Me.PriceRunnerDone.Interval = 500
        '
        'MySimonDone
        '
        Me.MySimonDone.Interval = 500
        '
        'PriceWatchDone
        '
        Me.PriceWatchDone.Interval = 500
        '
        'NexTagDone
        '
        Me.NexTagDone.Interval = 500
        '
        'eBayDone
        '
        Me.eBayDone.Interval = 500
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(720, 472)
        Me.Controls.Add(Me.MainTabset)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(601, 368)
        Me.Name = "frmMain"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.Text = "Search1"
        Me.Main.ResumeLayout(False)
        Me.ResultsPanel.ResumeLayout(False)
        Me.ResultsSplitPanel.Panel1.ResumeLayout(False)
        Me.ResultsSplitPanel.Panel2.ResumeLayout(False)
        Me.ResultsSplitPanel.ResumeLayout(False)
        CType(Me.ResultsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutMainPage.ResumeLayout(False)
        CType(Me.Heading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SearchLayout.ResumeLayout(False)
        Me.SearchLayout.PerformLayout()
        Me.FlowCheckboxes.ResumeLayout(False)
        Me.FlowCheckboxes.PerformLayout()
        Me.MainTabset.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Main As System.Windows.Forms.TabPage
    Friend WithEvents LayoutMainPage As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Heading As System.Windows.Forms.PictureBox
    Friend WithEvents SearchLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents SearchKeywords As System.Windows.Forms.TextBox
    Friend WithEvents SearchMain As System.Windows.Forms.Button
    Friend WithEvents FlowCheckboxes As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Amazon As System.Windows.Forms.CheckBox
    Friend WithEvents CNET As System.Windows.Forms.CheckBox
    Friend WithEvents PriceRunner As System.Windows.Forms.CheckBox
    Friend WithEvents MySimon As System.Windows.Forms.CheckBox
    Friend WithEvents PriceWatch As System.Windows.Forms.CheckBox
    Friend WithEvents NexTag As System.Windows.Forms.CheckBox
    Friend WithEvents eBay As System.Windows.Forms.CheckBox
    Friend WithEvents MainTabset As System.Windows.Forms.TabControl
    Friend WithEvents AmazonProcessor As System.Windows.Forms.Timer
    Friend WithEvents ResultsPanel As System.Windows.Forms.Panel
    Friend WithEvents ResultsSplitPanel As System.Windows.Forms.SplitContainer
    Friend WithEvents ResultIcons As System.Windows.Forms.ImageList
    Friend WithEvents ImageStatus As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Service As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Status As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ResultsJump As System.Windows.Forms.DataGridViewLinkColumn
    Friend WithEvents AmazonDone As System.Windows.Forms.Timer
    Friend WithEvents CNETDone As System.Windows.Forms.Timer
    Friend WithEvents PriceRunnerDone As System.Windows.Forms.Timer
    Friend WithEvents MySimonDone As System.Windows.Forms.Timer
    Friend WithEvents PriceWatchDone As System.Windows.Forms.Timer
    Friend WithEvents NexTagDone As System.Windows.Forms.Timer
    Friend WithEvents eBayDone As System.Windows.Forms.Timer
    Friend WithEvents StatusText As System.Windows.Forms.Label
    Friend WithEvents OverallStatus As System.Windows.Forms.Timer
    Friend WithEvents EnlargePricesButton As System.Windows.Forms.Button
    Friend WithEvents StripDownButton As System.Windows.Forms.Button
    Friend WithEvents ResultsGrid As ZenPricesDesktop.usrDataGridView

End Class
