<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class SeriesLocatorPropertyPage
    Inherits System.Windows.Forms.UserControl
    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SeriesLocatorPropertyPage))
        Me.lblTitle2 = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.sstabLocatorProperties = New System.Windows.Forms.TabControl
        Me.TabPage0 = New System.Windows.Forms.TabPage
        Me.cmbMapSeriesFrame = New System.Windows.Forms.ComboBox
        Me.Label1_2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblMapSeriesFrame_3 = New System.Windows.Forms.Label
        Me.chkRotateMap = New System.Windows.Forms.CheckBox
        Me.chkCenterMap = New System.Windows.Forms.CheckBox
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.chkInvertHighlight = New System.Windows.Forms.CheckBox
        Me.txtHighlightTransparency = New System.Windows.Forms.TextBox
        Me.Frame1 = New System.Windows.Forms.Panel
        Me.OptHighlightAsGraphic = New System.Windows.Forms.RadioButton
        Me.OptHighlightAsLayer = New System.Windows.Forms.RadioButton
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.picCurrentSymbol = New System.Windows.Forms.PictureBox
        Me.cmdSymbolProps = New System.Windows.Forms.Button
        Me.chkHighlightCurrent = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkHideMap = New System.Windows.Forms.CheckBox
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sstabLocatorProperties.SuspendLayout()
        Me.TabPage0.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.picCurrentSymbol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle2
        '
        Me.lblTitle2.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle2.Location = New System.Drawing.Point(182, 9)
        Me.lblTitle2.Name = "lblTitle2"
        Me.lblTitle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle2.Size = New System.Drawing.Size(259, 25)
        Me.lblTitle2.TabIndex = 6
        Me.lblTitle2.Text = "(some properties override Data Frame properties.)"
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(25, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(167, 25)
        Me.lblTitle.TabIndex = 5
        Me.lblTitle.Text = "Series Locator Properties"
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 9)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'sstabLocatorProperties
        '
        Me.sstabLocatorProperties.Controls.Add(Me.TabPage0)
        Me.sstabLocatorProperties.Controls.Add(Me.TabPage1)
        Me.sstabLocatorProperties.Controls.Add(Me.TabPage2)
        Me.sstabLocatorProperties.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sstabLocatorProperties.ItemSize = New System.Drawing.Size(42, 18)
        Me.sstabLocatorProperties.Location = New System.Drawing.Point(8, 37)
        Me.sstabLocatorProperties.Name = "sstabLocatorProperties"
        Me.sstabLocatorProperties.SelectedIndex = 0
        Me.sstabLocatorProperties.Size = New System.Drawing.Size(426, 406)
        Me.sstabLocatorProperties.TabIndex = 9
        '
        'TabPage0
        '
        Me.TabPage0.BackColor = System.Drawing.Color.Transparent
        Me.TabPage0.Controls.Add(Me.cmbMapSeriesFrame)
        Me.TabPage0.Controls.Add(Me.Label1_2)
        Me.TabPage0.Controls.Add(Me.Label5)
        Me.TabPage0.Controls.Add(Me.Label7)
        Me.TabPage0.Controls.Add(Me.lblMapSeriesFrame_3)
        Me.TabPage0.Controls.Add(Me.chkRotateMap)
        Me.TabPage0.Controls.Add(Me.chkCenterMap)
        Me.TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.TabPage0.Name = "TabPage0"
        Me.TabPage0.Size = New System.Drawing.Size(418, 380)
        Me.TabPage0.TabIndex = 0
        Me.TabPage0.Text = "Locator"
        Me.TabPage0.UseVisualStyleBackColor = True
        '
        'cmbMapSeriesFrame
        '
        Me.cmbMapSeriesFrame.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMapSeriesFrame.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbMapSeriesFrame.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMapSeriesFrame.Enabled = False
        Me.cmbMapSeriesFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMapSeriesFrame.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbMapSeriesFrame.Location = New System.Drawing.Point(136, 88)
        Me.cmbMapSeriesFrame.Name = "cmbMapSeriesFrame"
        Me.cmbMapSeriesFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbMapSeriesFrame.Size = New System.Drawing.Size(263, 22)
        Me.cmbMapSeriesFrame.TabIndex = 1
        '
        'Label1_2
        '
        Me.Label1_2.BackColor = System.Drawing.Color.Transparent
        Me.Label1_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_2.Location = New System.Drawing.Point(10, 10)
        Me.Label1_2.Name = "Label1_2"
        Me.Label1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1_2.Size = New System.Drawing.Size(389, 75)
        Me.Label1_2.TabIndex = 4
        Me.Label1_2.Text = resources.GetString("Label1_2.Text")
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(10, 205)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(391, 41)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "If the map series changes rotation from page to page, the locator frame can be se" & _
            "t to follow the same rotation."
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(10, 123)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(383, 49)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Generally a locator map's extent is set to cover the entire map series.  However," & _
            " you can set the map extent to a smaller area and have the map follow the curren" & _
            "t page in the series."
        '
        'lblMapSeriesFrame_3
        '
        Me.lblMapSeriesFrame_3.BackColor = System.Drawing.Color.Transparent
        Me.lblMapSeriesFrame_3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMapSeriesFrame_3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMapSeriesFrame_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMapSeriesFrame_3.Location = New System.Drawing.Point(16, 90)
        Me.lblMapSeriesFrame_3.Name = "lblMapSeriesFrame_3"
        Me.lblMapSeriesFrame_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMapSeriesFrame_3.Size = New System.Drawing.Size(121, 17)
        Me.lblMapSeriesFrame_3.TabIndex = 5
        Me.lblMapSeriesFrame_3.Text = "Map Series Frame:"
        '
        'chkRotateMap
        '
        Me.chkRotateMap.BackColor = System.Drawing.Color.Transparent
        Me.chkRotateMap.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRotateMap.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRotateMap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRotateMap.Location = New System.Drawing.Point(13, 249)
        Me.chkRotateMap.Name = "chkRotateMap"
        Me.chkRotateMap.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRotateMap.Size = New System.Drawing.Size(371, 21)
        Me.chkRotateMap.TabIndex = 6
        Me.chkRotateMap.Text = "Rotate the locator map along with the map series frame"
        Me.chkRotateMap.UseVisualStyleBackColor = False
        '
        'chkCenterMap
        '
        Me.chkCenterMap.BackColor = System.Drawing.Color.Transparent
        Me.chkCenterMap.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCenterMap.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCenterMap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCenterMap.Location = New System.Drawing.Point(16, 175)
        Me.chkCenterMap.Name = "chkCenterMap"
        Me.chkCenterMap.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCenterMap.Size = New System.Drawing.Size(377, 17)
        Me.chkCenterMap.TabIndex = 9
        Me.chkCenterMap.Text = "Always center the map on the current page in the series"
        Me.chkCenterMap.UseVisualStyleBackColor = False
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Transparent
        Me.TabPage1.Controls.Add(Me.chkInvertHighlight)
        Me.TabPage1.Controls.Add(Me.txtHighlightTransparency)
        Me.TabPage1.Controls.Add(Me.Frame1)
        Me.TabPage1.Controls.Add(Me.picCurrentSymbol)
        Me.TabPage1.Controls.Add(Me.cmdSymbolProps)
        Me.TabPage1.Controls.Add(Me.chkHighlightCurrent)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.Label25)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(418, 380)
        Me.TabPage1.TabIndex = 1
        Me.TabPage1.Text = "Current Page Symbol"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'chkInvertHighlight
        '
        Me.chkInvertHighlight.BackColor = System.Drawing.Color.Transparent
        Me.chkInvertHighlight.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkInvertHighlight.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInvertHighlight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInvertHighlight.Location = New System.Drawing.Point(32, 336)
        Me.chkInvertHighlight.Name = "chkInvertHighlight"
        Me.chkInvertHighlight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkInvertHighlight.Size = New System.Drawing.Size(265, 28)
        Me.chkInvertHighlight.TabIndex = 25
        Me.chkInvertHighlight.Text = "Invert highlighted area"
        Me.chkInvertHighlight.UseVisualStyleBackColor = False
        '
        'txtHighlightTransparency
        '
        Me.txtHighlightTransparency.AcceptsReturn = True
        Me.txtHighlightTransparency.BackColor = System.Drawing.SystemColors.Window
        Me.txtHighlightTransparency.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtHighlightTransparency.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHighlightTransparency.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtHighlightTransparency.Location = New System.Drawing.Point(160, 272)
        Me.txtHighlightTransparency.MaxLength = 0
        Me.txtHighlightTransparency.Name = "txtHighlightTransparency"
        Me.txtHighlightTransparency.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtHighlightTransparency.Size = New System.Drawing.Size(137, 20)
        Me.txtHighlightTransparency.TabIndex = 22
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.Transparent
        Me.Frame1.Controls.Add(Me.Label27)
        Me.Frame1.Controls.Add(Me.OptHighlightAsGraphic)
        Me.Frame1.Controls.Add(Me.OptHighlightAsLayer)
        Me.Frame1.Controls.Add(Me.Label26)
        Me.Frame1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(24, 80)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(362, 57)
        Me.Frame1.TabIndex = 17
        '
        'OptHighlightAsGraphic
        '
        Me.OptHighlightAsGraphic.BackColor = System.Drawing.Color.Transparent
        Me.OptHighlightAsGraphic.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptHighlightAsGraphic.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptHighlightAsGraphic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptHighlightAsGraphic.Location = New System.Drawing.Point(8, 32)
        Me.OptHighlightAsGraphic.Name = "OptHighlightAsGraphic"
        Me.OptHighlightAsGraphic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptHighlightAsGraphic.Size = New System.Drawing.Size(166, 17)
        Me.OptHighlightAsGraphic.TabIndex = 19
        Me.OptHighlightAsGraphic.TabStop = True
        Me.OptHighlightAsGraphic.Text = "Add highlight as graphic"
        Me.OptHighlightAsGraphic.UseVisualStyleBackColor = False
        '
        'OptHighlightAsLayer
        '
        Me.OptHighlightAsLayer.BackColor = System.Drawing.Color.Transparent
        Me.OptHighlightAsLayer.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptHighlightAsLayer.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptHighlightAsLayer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptHighlightAsLayer.Location = New System.Drawing.Point(8, 8)
        Me.OptHighlightAsLayer.Name = "OptHighlightAsLayer"
        Me.OptHighlightAsLayer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptHighlightAsLayer.Size = New System.Drawing.Size(148, 17)
        Me.OptHighlightAsLayer.TabIndex = 18
        Me.OptHighlightAsLayer.TabStop = True
        Me.OptHighlightAsLayer.Text = "Add highlight as layer"
        Me.OptHighlightAsLayer.UseVisualStyleBackColor = False
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label27.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label27.Location = New System.Drawing.Point(168, 32)
        Me.Label27.Name = "Label27"
        Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label27.Size = New System.Drawing.Size(190, 17)
        Me.Label27.TabIndex = 21
        Me.Label27.Text = "- Graphic can not be moved in TOC"
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label26.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(152, 8)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(207, 17)
        Me.Label26.TabIndex = 20
        Me.Label26.Text = "- Layer may not mask annotation labels"
        '
        'picCurrentSymbol
        '
        Me.picCurrentSymbol.BackColor = System.Drawing.SystemColors.Window
        Me.picCurrentSymbol.Cursor = System.Windows.Forms.Cursors.Default
        Me.picCurrentSymbol.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picCurrentSymbol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picCurrentSymbol.Location = New System.Drawing.Point(160, 144)
        Me.picCurrentSymbol.Name = "picCurrentSymbol"
        Me.picCurrentSymbol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picCurrentSymbol.Size = New System.Drawing.Size(137, 121)
        Me.picCurrentSymbol.TabIndex = 15
        Me.picCurrentSymbol.TabStop = False
        '
        'cmdSymbolProps
        '
        Me.cmdSymbolProps.BackColor = System.Drawing.Color.Transparent
        Me.cmdSymbolProps.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSymbolProps.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSymbolProps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSymbolProps.Location = New System.Drawing.Point(304, 144)
        Me.cmdSymbolProps.Name = "cmdSymbolProps"
        Me.cmdSymbolProps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSymbolProps.Size = New System.Drawing.Size(101, 23)
        Me.cmdSymbolProps.TabIndex = 11
        Me.cmdSymbolProps.Text = "Change Symbol..."
        Me.cmdSymbolProps.UseVisualStyleBackColor = False
        '
        'chkHighlightCurrent
        '
        Me.chkHighlightCurrent.BackColor = System.Drawing.Color.Transparent
        Me.chkHighlightCurrent.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkHighlightCurrent.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHighlightCurrent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHighlightCurrent.Location = New System.Drawing.Point(13, 54)
        Me.chkHighlightCurrent.Name = "chkHighlightCurrent"
        Me.chkHighlightCurrent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkHighlightCurrent.Size = New System.Drawing.Size(387, 20)
        Me.chkHighlightCurrent.TabIndex = 10
        Me.chkHighlightCurrent.Text = "Highlight the current page on the map"
        Me.chkHighlightCurrent.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(32, 304)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(345, 41)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "If you would like everything but the current page boundary to be highlighted chec" & _
            "k the Invert highlighted area option."
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(38, 272)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(115, 17)
        Me.Label15.TabIndex = 24
        Me.Label15.Text = "Transparency:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(304, 272)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(57, 17)
        Me.Label25.TabIndex = 23
        Me.Label25.Text = "%"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(10, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(393, 41)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "You can choose the symbol that will be used to highlight the current page on the " & _
            "locator map."
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(35, 144)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(119, 17)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "Highlight Symbol:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Transparent
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.chkHideMap)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(418, 380)
        Me.TabPage2.TabIndex = 2
        Me.TabPage2.Text = "Options"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(10, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(390, 42)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Sometimes a map series frame doesn't appear on every page in the series.  The loc" & _
            "ator map can be set to follow its parent frame's visibility."
        '
        'chkHideMap
        '
        Me.chkHideMap.BackColor = System.Drawing.Color.Transparent
        Me.chkHideMap.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkHideMap.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHideMap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHideMap.Location = New System.Drawing.Point(13, 55)
        Me.chkHideMap.Name = "chkHideMap"
        Me.chkHideMap.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkHideMap.Size = New System.Drawing.Size(387, 22)
        Me.chkHideMap.TabIndex = 13
        Me.chkHideMap.Text = "If map series frame isn't visible, hide the locator frame as well"
        Me.chkHideMap.UseVisualStyleBackColor = False
        '
        'SeriesLocatorPropertyPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.sstabLocatorProperties)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lblTitle2)
        Me.Controls.Add(Me.lblTitle)
        Me.Name = "SeriesLocatorPropertyPage"
        Me.Size = New System.Drawing.Size(440, 450)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sstabLocatorProperties.ResumeLayout(False)
        Me.TabPage0.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        CType(Me.picCurrentSymbol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lblTitle2 As System.Windows.Forms.Label
    Public WithEvents lblTitle As System.Windows.Forms.Label
    Public WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Public WithEvents sstabLocatorProperties As System.Windows.Forms.TabControl
    Public WithEvents TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents Label1_2 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents lblMapSeriesFrame_3 As System.Windows.Forms.Label
    Public WithEvents chkRotateMap As System.Windows.Forms.CheckBox
    Public WithEvents chkCenterMap As System.Windows.Forms.CheckBox
    Public WithEvents cmbMapSeriesFrame As System.Windows.Forms.ComboBox
    Public WithEvents TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents chkInvertHighlight As System.Windows.Forms.CheckBox
    Public WithEvents txtHighlightTransparency As System.Windows.Forms.TextBox
    Public WithEvents Frame1 As System.Windows.Forms.Panel
    Public WithEvents OptHighlightAsGraphic As System.Windows.Forms.RadioButton
    Public WithEvents OptHighlightAsLayer As System.Windows.Forms.RadioButton
    Public WithEvents Label27 As System.Windows.Forms.Label
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents picCurrentSymbol As System.Windows.Forms.PictureBox
    Public WithEvents cmdSymbolProps As System.Windows.Forms.Button
    Public WithEvents chkHighlightCurrent As System.Windows.Forms.CheckBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents chkHideMap As System.Windows.Forms.CheckBox

End Class
