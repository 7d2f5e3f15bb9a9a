Namespace Plugins
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Class XBoxForm
        Inherits System.Windows.Forms.Form

        'Form overrides dispose to clean up the component list.
        <System.Diagnostics.DebuggerNonUserCode()>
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
        <System.Diagnostics.DebuggerStepThrough()>
        Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container()
            Me.tabSticks = New System.Windows.Forms.TabPage()
            Me.tabButtons = New System.Windows.Forms.TabPage()
            Me.tabDpad = New System.Windows.Forms.TabPage()
            Me.tabDisplay = New System.Windows.Forms.TabPage()
            Me.cbEnableMain = New System.Windows.Forms.CheckBox()
            Me.cbLeftStickEnab = New System.Windows.Forms.CheckBox()
            Me.cbRightStickEnab = New System.Windows.Forms.CheckBox()
            Me.lblLXStick = New System.Windows.Forms.Label()
            Me.comboBoxLXStick = New System.Windows.Forms.ComboBox()
            Me.lblLYStick = New System.Windows.Forms.Label()
            Me.comboBoxLYStick = New System.Windows.Forms.ComboBox()
            Me.lblRXStick = New System.Windows.Forms.Label()
            Me.comboBoxRXStick = New System.Windows.Forms.ComboBox()
            Me.lblRYStick = New System.Windows.Forms.Label()
            Me.comboBoxRYStick = New System.Windows.Forms.ComboBox()
            Me.grpTrigger = New System.Windows.Forms.GroupBox()
            Me.rbDubTrigEnable = New System.Windows.Forms.RadioButton()
            Me.rbSingTrigEnable = New System.Windows.Forms.RadioButton()
            Me.rbVelTrigger = New System.Windows.Forms.RadioButton()
            Me.cbJSTrigEnab = New System.Windows.Forms.CheckBox()
            Me.grpJogStep = New System.Windows.Forms.GroupBox()
            Me.rbJogStep1 = New System.Windows.Forms.RadioButton()
            Me.jog1 = New System.Windows.Forms.TextBox()
            Me.rbJogStep2 = New System.Windows.Forms.RadioButton()
            Me.jog2 = New System.Windows.Forms.TextBox()
            Me.rbJogStep3 = New System.Windows.Forms.RadioButton()
            Me.jog3 = New System.Windows.Forms.TextBox()
            Me.rbJogStep4 = New System.Windows.Forms.RadioButton()
            Me.jog4 = New System.Windows.Forms.TextBox()
            Me.grpSpeed = New System.Windows.Forms.GroupBox()
            Me.lblSpeed1 = New System.Windows.Forms.Label()
            Me.lblSpeed2 = New System.Windows.Forms.Label()
            Me.lblSpeed3 = New System.Windows.Forms.Label()
            Me.lblSpeed4 = New System.Windows.Forms.Label()
            Me.rbLSGrp1 = New System.Windows.Forms.RadioButton()
            Me.nudLSX = New System.Windows.Forms.NumericUpDown()
            Me.nudLSY = New System.Windows.Forms.NumericUpDown()
            Me.nudRSX = New System.Windows.Forms.NumericUpDown()
            Me.nudRSY = New System.Windows.Forms.NumericUpDown()
            Me.rbLSGrp2 = New System.Windows.Forms.RadioButton()
            Me.nudLSX2 = New System.Windows.Forms.NumericUpDown()
            Me.nudLSY2 = New System.Windows.Forms.NumericUpDown()
            Me.nudRSX2 = New System.Windows.Forms.NumericUpDown()
            Me.nudRSY2 = New System.Windows.Forms.NumericUpDown()
            Me.lblSpeedInUse = New System.Windows.Forms.Label()
            Me.nudMaxVelLSH = New System.Windows.Forms.NumericUpDown()
            Me.nudMaxVelLSV = New System.Windows.Forms.NumericUpDown()
            Me.nudMaxVelRSH = New System.Windows.Forms.NumericUpDown()
            Me.nudMaxVelRSV = New System.Windows.Forms.NumericUpDown()
            Me.cbLSMaxVel = New System.Windows.Forms.CheckBox()
            Me.cbRSMaxVel = New System.Windows.Forms.CheckBox()
            Me.lblCatalog = New System.Windows.Forms.Label()
            Me.lbltabButtonsPress = New System.Windows.Forms.Label()
            Me.lbltabButtonsTap = New System.Windows.Forms.Label()
            Me.lbltabButtonsHold = New System.Windows.Forms.Label()
            Me.lblRowA = New System.Windows.Forms.Label()
            Me.CmbBox_APress = New System.Windows.Forms.ComboBox()
            Me.CmbBox_ARelease = New System.Windows.Forms.ComboBox()
            Me.CmbBox_ALongRelease = New System.Windows.Forms.ComboBox()
            Me.lblRowB = New System.Windows.Forms.Label()
            Me.CmbBox_BPress = New System.Windows.Forms.ComboBox()
            Me.CmbBox_BRelease = New System.Windows.Forms.ComboBox()
            Me.CmbBox_BLongRelease = New System.Windows.Forms.ComboBox()
            Me.lblRowX = New System.Windows.Forms.Label()
            Me.CmbBox_XPress = New System.Windows.Forms.ComboBox()
            Me.CmbBox_XRelease = New System.Windows.Forms.ComboBox()
            Me.CmbBox_XLongRelease = New System.Windows.Forms.ComboBox()
            Me.lblRowY = New System.Windows.Forms.Label()
            Me.CmbBox_YPress = New System.Windows.Forms.ComboBox()
            Me.CmbBox_YRelease = New System.Windows.Forms.ComboBox()
            Me.CmbBox_YLongRelease = New System.Windows.Forms.ComboBox()
            Me.lblRowLSClick = New System.Windows.Forms.Label()
            Me.CmbBox_LSClickPress = New System.Windows.Forms.ComboBox()
            Me.CmbBox_LSClickRelease = New System.Windows.Forms.ComboBox()
            Me.CmbBox_LSClickLongRelease = New System.Windows.Forms.ComboBox()
            Me.lblRowRSClick = New System.Windows.Forms.Label()
            Me.CmbBox_RSClickPress = New System.Windows.Forms.ComboBox()
            Me.CmbBox_RSClickRelease = New System.Windows.Forms.ComboBox()
            Me.CmbBox_RSClickLongRelease = New System.Windows.Forms.ComboBox()
            Me.lblRowStart = New System.Windows.Forms.Label()
            Me.CmbBox_StartPress = New System.Windows.Forms.ComboBox()
            Me.CmbBox_StartRelease = New System.Windows.Forms.ComboBox()
            Me.CmbBox_StartLongRelease = New System.Windows.Forms.ComboBox()
            Me.cbCustomDpad = New System.Windows.Forms.CheckBox()
            Me.lblUDDpad = New System.Windows.Forms.Label()
            Me.comboUDDpad = New System.Windows.Forms.ComboBox()
            Me.lblLRDpad = New System.Windows.Forms.Label()
            Me.comboLRDpad = New System.Windows.Forms.ComboBox()
            Me.lblLRShoulder = New System.Windows.Forms.Label()
            Me.comboLRShoulder = New System.Windows.Forms.ComboBox()
            Me.lbltabDpadPress = New System.Windows.Forms.Label()
            Me.lbltabDpadTap = New System.Windows.Forms.Label()
            Me.lbltabDpadHold = New System.Windows.Forms.Label()
            Me.lblRowDUp = New System.Windows.Forms.Label()
            Me.CmbBox_DUpPress = New System.Windows.Forms.ComboBox()
            Me.CmbBox_DUpRelease = New System.Windows.Forms.ComboBox()
            Me.CmbBox_DUpHold = New System.Windows.Forms.ComboBox()
            Me.lblRowDDn = New System.Windows.Forms.Label()
            Me.CmbBox_DDnPress = New System.Windows.Forms.ComboBox()
            Me.CmbBox_DDnRelease = New System.Windows.Forms.ComboBox()
            Me.CmbBox_DDnHold = New System.Windows.Forms.ComboBox()
            Me.lblRowDL = New System.Windows.Forms.Label()
            Me.CmbBox_DLPress = New System.Windows.Forms.ComboBox()
            Me.CmbBox_DLRelease = New System.Windows.Forms.ComboBox()
            Me.CmbBox_DLHold = New System.Windows.Forms.ComboBox()
            Me.lblRowDR = New System.Windows.Forms.Label()
            Me.CmbBox_DRPress = New System.Windows.Forms.ComboBox()
            Me.CmbBox_DRRelease = New System.Windows.Forms.ComboBox()
            Me.CmbBox_DRHold = New System.Windows.Forms.ComboBox()
            Me.lblRowLS = New System.Windows.Forms.Label()
            Me.CmbBox_LSPress = New System.Windows.Forms.ComboBox()
            Me.CmbBox_LSRelease = New System.Windows.Forms.ComboBox()
            Me.CmbBox_LSHold = New System.Windows.Forms.ComboBox()
            Me.lblRowRS = New System.Windows.Forms.Label()
            Me.CmbBox_RSPress = New System.Windows.Forms.ComboBox()
            Me.CmbBox_RSRelease = New System.Windows.Forms.ComboBox()
            Me.CmbBox_RSHold = New System.Windows.Forms.ComboBox()
            Me.grpStatusBar = New System.Windows.Forms.GroupBox()
            Me.cbSbName = New System.Windows.Forms.CheckBox()
            Me.cbSbAlarm = New System.Windows.Forms.CheckBox()
            Me.cbSbMode = New System.Windows.Forms.CheckBox()
            Me.cbSbStep = New System.Windows.Forms.CheckBox()
            Me.cbSbSpeed = New System.Windows.Forms.CheckBox()
            Me.cbSbSticks = New System.Windows.Forms.CheckBox()
            Me.cbSbPad = New System.Windows.Forms.CheckBox()
            Me.cbSbBlocked = New System.Windows.Forms.CheckBox()
            Me.cbSbHold = New System.Windows.Forms.CheckBox()
            Me.cbSbFit = New System.Windows.Forms.CheckBox()
            Me.cbSbColour = New System.Windows.Forms.CheckBox()
            Me.cbSbClickThrough = New System.Windows.Forms.CheckBox()
            Me.lblSbEdge = New System.Windows.Forms.Label()
            Me.cboSbEdge = New System.Windows.Forms.ComboBox()
            Me.lblSbTextSize = New System.Windows.Forms.Label()
            Me.nudSbTextSize = New System.Windows.Forms.NumericUpDown()
            Me.lblSbOpacity = New System.Windows.Forms.Label()
            Me.nudSbOpacity = New System.Windows.Forms.NumericUpDown()
            Me.grpOverlay = New System.Windows.Forms.GroupBox()
            Me.cbMappingDiagram = New System.Windows.Forms.CheckBox()
            Me.cbMappingClickThrough = New System.Windows.Forms.CheckBox()
            Me.lblMappingFontSize = New System.Windows.Forms.Label()
            Me.nudMappingFontSize = New System.Windows.Forms.NumericUpDown()
            Me.lblMappingOpacity = New System.Windows.Forms.Label()
            Me.nudMappingOpacity = New System.Windows.Forms.NumericUpDown()
            Me.lblMappingAutoHide = New System.Windows.Forms.Label()
            Me.nudMappingAutoHide = New System.Windows.Forms.NumericUpDown()
            Me.grpHoldTimer = New System.Windows.Forms.GroupBox()
            Me.cbCenterResult = New System.Windows.Forms.CheckBox()
            Me.lblOverlayOpacity = New System.Windows.Forms.Label()
            Me.nudOverlayOpacity = New System.Windows.Forms.NumericUpDown()
            Me.lblResultBackColor = New System.Windows.Forms.Label()
            Me.btnResultBackColor = New System.Windows.Forms.Button()
            Me.lblResultTextColor = New System.Windows.Forms.Label()
            Me.btnResultTextColor = New System.Windows.Forms.Button()
            Me.tabMain = New System.Windows.Forms.TabControl()
            Me.btnSave = New System.Windows.Forms.Button()
            Me.btnRestore = New System.Windows.Forms.Button()
            Me.btnSaveDefaults = New System.Windows.Forms.Button()
            Me.btnCheckUpdates = New System.Windows.Forms.Button()
            Me.lblStatus = New System.Windows.Forms.Label()
            Me.ttActions = New System.Windows.Forms.ToolTip(Me.components)
            Me.tabMain.SuspendLayout()
            Me.tabSticks.SuspendLayout()
            Me.tabButtons.SuspendLayout()
            Me.tabDpad.SuspendLayout()
            Me.tabDisplay.SuspendLayout()
            Me.grpTrigger.SuspendLayout()
            Me.grpJogStep.SuspendLayout()
            Me.grpSpeed.SuspendLayout()
            Me.grpStatusBar.SuspendLayout()
            Me.grpOverlay.SuspendLayout()
            Me.grpHoldTimer.SuspendLayout()
            CType(Me.nudLSX, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudLSY, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudRSX, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudRSY, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudLSX2, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudLSY2, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudRSX2, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudRSY2, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudMaxVelLSH, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudMaxVelLSV, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudMaxVelRSH, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudMaxVelRSV, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudSbTextSize, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudSbOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudMappingFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudMappingOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudMappingAutoHide, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudOverlayOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'tabMain
            '
            Me.tabMain.Controls.Add(Me.tabSticks)
            Me.tabMain.Controls.Add(Me.tabButtons)
            Me.tabMain.Controls.Add(Me.tabDpad)
            Me.tabMain.Controls.Add(Me.tabDisplay)
            Me.tabMain.Location = New System.Drawing.Point(8, 8)
            Me.tabMain.Name = "tabMain"
            Me.tabMain.Size = New System.Drawing.Size(744, 470)
            Me.tabMain.TabIndex = 0
            '
            'tabSticks
            '
            Me.tabSticks.Controls.Add(Me.cbEnableMain)
            Me.tabSticks.Controls.Add(Me.cbLeftStickEnab)
            Me.tabSticks.Controls.Add(Me.cbRightStickEnab)
            Me.tabSticks.Controls.Add(Me.lblLXStick)
            Me.tabSticks.Controls.Add(Me.comboBoxLXStick)
            Me.tabSticks.Controls.Add(Me.lblLYStick)
            Me.tabSticks.Controls.Add(Me.comboBoxLYStick)
            Me.tabSticks.Controls.Add(Me.lblRXStick)
            Me.tabSticks.Controls.Add(Me.comboBoxRXStick)
            Me.tabSticks.Controls.Add(Me.lblRYStick)
            Me.tabSticks.Controls.Add(Me.comboBoxRYStick)
            Me.tabSticks.Controls.Add(Me.grpTrigger)
            Me.tabSticks.Controls.Add(Me.cbJSTrigEnab)
            Me.tabSticks.Controls.Add(Me.grpJogStep)
            Me.tabSticks.Controls.Add(Me.grpSpeed)
            Me.tabSticks.Location = New System.Drawing.Point(4, 22)
            Me.tabSticks.Name = "tabSticks"
            Me.tabSticks.Size = New System.Drawing.Size(736, 444)
            Me.tabSticks.TabIndex = 0
            Me.tabSticks.Text = "Sticks"
            Me.tabSticks.UseVisualStyleBackColor = True
            '
            'tabButtons
            '
            Me.tabButtons.Controls.Add(Me.lblCatalog)
            Me.tabButtons.Controls.Add(Me.lbltabButtonsPress)
            Me.tabButtons.Controls.Add(Me.lbltabButtonsTap)
            Me.tabButtons.Controls.Add(Me.lbltabButtonsHold)
            Me.tabButtons.Controls.Add(Me.lblRowA)
            Me.tabButtons.Controls.Add(Me.CmbBox_APress)
            Me.tabButtons.Controls.Add(Me.CmbBox_ARelease)
            Me.tabButtons.Controls.Add(Me.CmbBox_ALongRelease)
            Me.tabButtons.Controls.Add(Me.lblRowB)
            Me.tabButtons.Controls.Add(Me.CmbBox_BPress)
            Me.tabButtons.Controls.Add(Me.CmbBox_BRelease)
            Me.tabButtons.Controls.Add(Me.CmbBox_BLongRelease)
            Me.tabButtons.Controls.Add(Me.lblRowX)
            Me.tabButtons.Controls.Add(Me.CmbBox_XPress)
            Me.tabButtons.Controls.Add(Me.CmbBox_XRelease)
            Me.tabButtons.Controls.Add(Me.CmbBox_XLongRelease)
            Me.tabButtons.Controls.Add(Me.lblRowY)
            Me.tabButtons.Controls.Add(Me.CmbBox_YPress)
            Me.tabButtons.Controls.Add(Me.CmbBox_YRelease)
            Me.tabButtons.Controls.Add(Me.CmbBox_YLongRelease)
            Me.tabButtons.Controls.Add(Me.lblRowLSClick)
            Me.tabButtons.Controls.Add(Me.CmbBox_LSClickPress)
            Me.tabButtons.Controls.Add(Me.CmbBox_LSClickRelease)
            Me.tabButtons.Controls.Add(Me.CmbBox_LSClickLongRelease)
            Me.tabButtons.Controls.Add(Me.lblRowRSClick)
            Me.tabButtons.Controls.Add(Me.CmbBox_RSClickPress)
            Me.tabButtons.Controls.Add(Me.CmbBox_RSClickRelease)
            Me.tabButtons.Controls.Add(Me.CmbBox_RSClickLongRelease)
            Me.tabButtons.Controls.Add(Me.lblRowStart)
            Me.tabButtons.Controls.Add(Me.CmbBox_StartPress)
            Me.tabButtons.Controls.Add(Me.CmbBox_StartRelease)
            Me.tabButtons.Controls.Add(Me.CmbBox_StartLongRelease)
            Me.tabButtons.Location = New System.Drawing.Point(4, 22)
            Me.tabButtons.Name = "tabButtons"
            Me.tabButtons.Size = New System.Drawing.Size(736, 444)
            Me.tabButtons.TabIndex = 1
            Me.tabButtons.Text = "Buttons"
            Me.tabButtons.UseVisualStyleBackColor = True
            '
            'tabDpad
            '
            Me.tabDpad.Controls.Add(Me.cbCustomDpad)
            Me.tabDpad.Controls.Add(Me.lblUDDpad)
            Me.tabDpad.Controls.Add(Me.comboUDDpad)
            Me.tabDpad.Controls.Add(Me.lblLRDpad)
            Me.tabDpad.Controls.Add(Me.comboLRDpad)
            Me.tabDpad.Controls.Add(Me.lblLRShoulder)
            Me.tabDpad.Controls.Add(Me.comboLRShoulder)
            Me.tabDpad.Controls.Add(Me.lbltabDpadPress)
            Me.tabDpad.Controls.Add(Me.lbltabDpadTap)
            Me.tabDpad.Controls.Add(Me.lbltabDpadHold)
            Me.tabDpad.Controls.Add(Me.lblRowDUp)
            Me.tabDpad.Controls.Add(Me.CmbBox_DUpPress)
            Me.tabDpad.Controls.Add(Me.CmbBox_DUpRelease)
            Me.tabDpad.Controls.Add(Me.CmbBox_DUpHold)
            Me.tabDpad.Controls.Add(Me.lblRowDDn)
            Me.tabDpad.Controls.Add(Me.CmbBox_DDnPress)
            Me.tabDpad.Controls.Add(Me.CmbBox_DDnRelease)
            Me.tabDpad.Controls.Add(Me.CmbBox_DDnHold)
            Me.tabDpad.Controls.Add(Me.lblRowDL)
            Me.tabDpad.Controls.Add(Me.CmbBox_DLPress)
            Me.tabDpad.Controls.Add(Me.CmbBox_DLRelease)
            Me.tabDpad.Controls.Add(Me.CmbBox_DLHold)
            Me.tabDpad.Controls.Add(Me.lblRowDR)
            Me.tabDpad.Controls.Add(Me.CmbBox_DRPress)
            Me.tabDpad.Controls.Add(Me.CmbBox_DRRelease)
            Me.tabDpad.Controls.Add(Me.CmbBox_DRHold)
            Me.tabDpad.Controls.Add(Me.lblRowLS)
            Me.tabDpad.Controls.Add(Me.CmbBox_LSPress)
            Me.tabDpad.Controls.Add(Me.CmbBox_LSRelease)
            Me.tabDpad.Controls.Add(Me.CmbBox_LSHold)
            Me.tabDpad.Controls.Add(Me.lblRowRS)
            Me.tabDpad.Controls.Add(Me.CmbBox_RSPress)
            Me.tabDpad.Controls.Add(Me.CmbBox_RSRelease)
            Me.tabDpad.Controls.Add(Me.CmbBox_RSHold)
            Me.tabDpad.Location = New System.Drawing.Point(4, 22)
            Me.tabDpad.Name = "tabDpad"
            Me.tabDpad.Size = New System.Drawing.Size(736, 444)
            Me.tabDpad.TabIndex = 2
            Me.tabDpad.Text = "D-pad and bumpers"
            Me.tabDpad.UseVisualStyleBackColor = True
            '
            'tabDisplay
            '
            Me.tabDisplay.Controls.Add(Me.grpStatusBar)
            Me.tabDisplay.Controls.Add(Me.grpOverlay)
            Me.tabDisplay.Controls.Add(Me.grpHoldTimer)
            Me.tabDisplay.Location = New System.Drawing.Point(4, 22)
            Me.tabDisplay.Name = "tabDisplay"
            Me.tabDisplay.Size = New System.Drawing.Size(736, 444)
            Me.tabDisplay.TabIndex = 3
            Me.tabDisplay.Text = "Display"
            Me.tabDisplay.UseVisualStyleBackColor = True
            '
            'cbEnableMain
            '
            Me.cbEnableMain.AutoSize = True
            Me.cbEnableMain.Checked = True
            Me.cbEnableMain.CheckState = System.Windows.Forms.CheckState.Checked
            Me.cbEnableMain.Location = New System.Drawing.Point(12, 12)
            Me.cbEnableMain.Name = "cbEnableMain"
            Me.cbEnableMain.TabIndex = 0
            Me.cbEnableMain.Text = "Enable stick jogging"
            Me.cbEnableMain.UseVisualStyleBackColor = True
            '
            'cbLeftStickEnab
            '
            Me.cbLeftStickEnab.AutoSize = True
            Me.cbLeftStickEnab.Checked = True
            Me.cbLeftStickEnab.CheckState = System.Windows.Forms.CheckState.Checked
            Me.cbLeftStickEnab.Location = New System.Drawing.Point(12, 40)
            Me.cbLeftStickEnab.Name = "cbLeftStickEnab"
            Me.cbLeftStickEnab.TabIndex = 1
            Me.cbLeftStickEnab.Text = "Left stick on"
            Me.cbLeftStickEnab.UseVisualStyleBackColor = True
            '
            'cbRightStickEnab
            '
            Me.cbRightStickEnab.AutoSize = True
            Me.cbRightStickEnab.Checked = True
            Me.cbRightStickEnab.CheckState = System.Windows.Forms.CheckState.Checked
            Me.cbRightStickEnab.Location = New System.Drawing.Point(150, 40)
            Me.cbRightStickEnab.Name = "cbRightStickEnab"
            Me.cbRightStickEnab.TabIndex = 2
            Me.cbRightStickEnab.Text = "Right stick on"
            Me.cbRightStickEnab.UseVisualStyleBackColor = True
            '
            'lblLXStick
            '
            Me.lblLXStick.AutoSize = True
            Me.lblLXStick.Location = New System.Drawing.Point(12, 76)
            Me.lblLXStick.Name = "lblLXStick"
            Me.lblLXStick.TabIndex = 3
            Me.lblLXStick.Text = "Left stick ←→"
            '
            'comboBoxLXStick
            '
            Me.comboBoxLXStick.Items.AddRange(New Object() {"", "Xaxis", "Yaxis", "Zaxis", "Aaxis", "Baxis", "Caxis", "Rev_Xaxis", "Rev_Yaxis", "Rev_Zaxis", "Rev_Aaxis", "Rev_Baxis", "Rev_Caxis"})
            Me.comboBoxLXStick.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.comboBoxLXStick.FormattingEnabled = True
            Me.comboBoxLXStick.Location = New System.Drawing.Point(130, 72)
            Me.comboBoxLXStick.Name = "comboBoxLXStick"
            Me.comboBoxLXStick.Size = New System.Drawing.Size(130, 23)
            Me.comboBoxLXStick.TabIndex = 4
            Me.comboBoxLXStick.Text = "Xaxis"
            '
            'lblLYStick
            '
            Me.lblLYStick.AutoSize = True
            Me.lblLYStick.Location = New System.Drawing.Point(12, 104)
            Me.lblLYStick.Name = "lblLYStick"
            Me.lblLYStick.TabIndex = 5
            Me.lblLYStick.Text = "Left stick ↑↓"
            '
            'comboBoxLYStick
            '
            Me.comboBoxLYStick.Items.AddRange(New Object() {"", "Xaxis", "Yaxis", "Zaxis", "Aaxis", "Baxis", "Caxis", "Rev_Xaxis", "Rev_Yaxis", "Rev_Zaxis", "Rev_Aaxis", "Rev_Baxis", "Rev_Caxis"})
            Me.comboBoxLYStick.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.comboBoxLYStick.FormattingEnabled = True
            Me.comboBoxLYStick.Location = New System.Drawing.Point(130, 100)
            Me.comboBoxLYStick.Name = "comboBoxLYStick"
            Me.comboBoxLYStick.Size = New System.Drawing.Size(130, 23)
            Me.comboBoxLYStick.TabIndex = 6
            Me.comboBoxLYStick.Text = "Yaxis"
            '
            'lblRXStick
            '
            Me.lblRXStick.AutoSize = True
            Me.lblRXStick.Location = New System.Drawing.Point(12, 132)
            Me.lblRXStick.Name = "lblRXStick"
            Me.lblRXStick.TabIndex = 7
            Me.lblRXStick.Text = "Right stick ←→"
            '
            'comboBoxRXStick
            '
            Me.comboBoxRXStick.Items.AddRange(New Object() {"", "Xaxis", "Yaxis", "Zaxis", "Aaxis", "Baxis", "Caxis", "Rev_Xaxis", "Rev_Yaxis", "Rev_Zaxis", "Rev_Aaxis", "Rev_Baxis", "Rev_Caxis", "JogStep"})
            Me.comboBoxRXStick.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.comboBoxRXStick.FormattingEnabled = True
            Me.comboBoxRXStick.Location = New System.Drawing.Point(130, 128)
            Me.comboBoxRXStick.Name = "comboBoxRXStick"
            Me.comboBoxRXStick.Size = New System.Drawing.Size(130, 23)
            Me.comboBoxRXStick.TabIndex = 8
            Me.comboBoxRXStick.Text = "JogStep"
            '
            'lblRYStick
            '
            Me.lblRYStick.AutoSize = True
            Me.lblRYStick.Location = New System.Drawing.Point(12, 160)
            Me.lblRYStick.Name = "lblRYStick"
            Me.lblRYStick.TabIndex = 9
            Me.lblRYStick.Text = "Right stick ↑↓"
            '
            'comboBoxRYStick
            '
            Me.comboBoxRYStick.Items.AddRange(New Object() {"", "Xaxis", "Yaxis", "Zaxis", "Aaxis", "Baxis", "Caxis", "Rev_Xaxis", "Rev_Yaxis", "Rev_Zaxis", "Rev_Aaxis", "Rev_Baxis", "Rev_Caxis"})
            Me.comboBoxRYStick.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.comboBoxRYStick.FormattingEnabled = True
            Me.comboBoxRYStick.Location = New System.Drawing.Point(130, 156)
            Me.comboBoxRYStick.Name = "comboBoxRYStick"
            Me.comboBoxRYStick.Size = New System.Drawing.Size(130, 23)
            Me.comboBoxRYStick.TabIndex = 10
            Me.comboBoxRYStick.Text = "Zaxis"
            '
            'grpTrigger
            '
            Me.grpTrigger.Controls.Add(Me.rbDubTrigEnable)
            Me.grpTrigger.Controls.Add(Me.rbSingTrigEnable)
            Me.grpTrigger.Controls.Add(Me.rbVelTrigger)
            Me.grpTrigger.Location = New System.Drawing.Point(12, 196)
            Me.grpTrigger.Name = "grpTrigger"
            Me.grpTrigger.Size = New System.Drawing.Size(270, 104)
            Me.grpTrigger.TabIndex = 11
            Me.grpTrigger.Text = "Stick jogging needs"
            '
            'rbDubTrigEnable
            '
            Me.rbDubTrigEnable.AutoSize = True
            Me.rbDubTrigEnable.Location = New System.Drawing.Point(10, 22)
            Me.rbDubTrigEnable.Name = "rbDubTrigEnable"
            Me.rbDubTrigEnable.TabIndex = 0
            Me.rbDubTrigEnable.Text = "both LT and RT held"
            Me.rbDubTrigEnable.UseVisualStyleBackColor = True
            '
            'rbSingTrigEnable
            '
            Me.rbSingTrigEnable.AutoSize = True
            Me.rbSingTrigEnable.Checked = True
            Me.rbSingTrigEnable.Location = New System.Drawing.Point(10, 46)
            Me.rbSingTrigEnable.Name = "rbSingTrigEnable"
            Me.rbSingTrigEnable.TabIndex = 1
            Me.rbSingTrigEnable.Text = "LT or RT held"
            Me.rbSingTrigEnable.UseVisualStyleBackColor = True
            '
            'rbVelTrigger
            '
            Me.rbVelTrigger.AutoSize = True
            Me.rbVelTrigger.Location = New System.Drawing.Point(10, 70)
            Me.rbVelTrigger.Name = "rbVelTrigger"
            Me.rbVelTrigger.TabIndex = 2
            Me.rbVelTrigger.Text = "no trigger (triggers add speed)"
            Me.rbVelTrigger.UseVisualStyleBackColor = True
            '
            'cbJSTrigEnab
            '
            Me.cbJSTrigEnab.AutoSize = True
            Me.cbJSTrigEnab.Location = New System.Drawing.Point(12, 312)
            Me.cbJSTrigEnab.Name = "cbJSTrigEnab"
            Me.cbJSTrigEnab.TabIndex = 12
            Me.cbJSTrigEnab.Text = "Picking the jog step needs LT or RT held"
            Me.cbJSTrigEnab.UseVisualStyleBackColor = True
            '
            'grpJogStep
            '
            Me.grpJogStep.Controls.Add(Me.rbJogStep1)
            Me.grpJogStep.Controls.Add(Me.jog1)
            Me.grpJogStep.Controls.Add(Me.rbJogStep2)
            Me.grpJogStep.Controls.Add(Me.jog2)
            Me.grpJogStep.Controls.Add(Me.rbJogStep3)
            Me.grpJogStep.Controls.Add(Me.jog3)
            Me.grpJogStep.Controls.Add(Me.rbJogStep4)
            Me.grpJogStep.Controls.Add(Me.jog4)
            Me.grpJogStep.Location = New System.Drawing.Point(290, 12)
            Me.grpJogStep.Name = "grpJogStep"
            Me.grpJogStep.Size = New System.Drawing.Size(430, 70)
            Me.grpJogStep.TabIndex = 13
            Me.grpJogStep.Text = "Jog step"
            '
            'rbJogStep1
            '
            Me.rbJogStep1.Checked = True
            Me.rbJogStep1.Location = New System.Drawing.Point(10, 30)
            Me.rbJogStep1.Name = "rbJogStep1"
            Me.rbJogStep1.Size = New System.Drawing.Size(18, 18)
            Me.rbJogStep1.TabIndex = 0
            Me.rbJogStep1.UseVisualStyleBackColor = True
            '
            'jog1
            '
            Me.jog1.Location = New System.Drawing.Point(30, 28)
            Me.jog1.Name = "jog1"
            Me.jog1.Size = New System.Drawing.Size(60, 23)
            Me.jog1.TabIndex = 1
            Me.jog1.Text = "0.01"
            '
            'rbJogStep2
            '
            Me.rbJogStep2.Location = New System.Drawing.Point(110, 30)
            Me.rbJogStep2.Name = "rbJogStep2"
            Me.rbJogStep2.Size = New System.Drawing.Size(18, 18)
            Me.rbJogStep2.TabIndex = 2
            Me.rbJogStep2.UseVisualStyleBackColor = True
            '
            'jog2
            '
            Me.jog2.Location = New System.Drawing.Point(130, 28)
            Me.jog2.Name = "jog2"
            Me.jog2.Size = New System.Drawing.Size(60, 23)
            Me.jog2.TabIndex = 3
            Me.jog2.Text = "0.1"
            '
            'rbJogStep3
            '
            Me.rbJogStep3.Location = New System.Drawing.Point(210, 30)
            Me.rbJogStep3.Name = "rbJogStep3"
            Me.rbJogStep3.Size = New System.Drawing.Size(18, 18)
            Me.rbJogStep3.TabIndex = 4
            Me.rbJogStep3.UseVisualStyleBackColor = True
            '
            'jog3
            '
            Me.jog3.Location = New System.Drawing.Point(230, 28)
            Me.jog3.Name = "jog3"
            Me.jog3.Size = New System.Drawing.Size(60, 23)
            Me.jog3.TabIndex = 5
            Me.jog3.Text = "1"
            '
            'rbJogStep4
            '
            Me.rbJogStep4.Location = New System.Drawing.Point(310, 30)
            Me.rbJogStep4.Name = "rbJogStep4"
            Me.rbJogStep4.Size = New System.Drawing.Size(18, 18)
            Me.rbJogStep4.TabIndex = 6
            Me.rbJogStep4.UseVisualStyleBackColor = True
            '
            'jog4
            '
            Me.jog4.Location = New System.Drawing.Point(330, 28)
            Me.jog4.Name = "jog4"
            Me.jog4.Size = New System.Drawing.Size(60, 23)
            Me.jog4.TabIndex = 7
            Me.jog4.Text = "10"
            '
            'grpSpeed
            '
            Me.grpSpeed.Controls.Add(Me.lblSpeed1)
            Me.grpSpeed.Controls.Add(Me.lblSpeed2)
            Me.grpSpeed.Controls.Add(Me.lblSpeed3)
            Me.grpSpeed.Controls.Add(Me.lblSpeed4)
            Me.grpSpeed.Controls.Add(Me.rbLSGrp1)
            Me.grpSpeed.Controls.Add(Me.nudLSX)
            Me.grpSpeed.Controls.Add(Me.nudLSY)
            Me.grpSpeed.Controls.Add(Me.nudRSX)
            Me.grpSpeed.Controls.Add(Me.nudRSY)
            Me.grpSpeed.Controls.Add(Me.rbLSGrp2)
            Me.grpSpeed.Controls.Add(Me.nudLSX2)
            Me.grpSpeed.Controls.Add(Me.nudLSY2)
            Me.grpSpeed.Controls.Add(Me.nudRSX2)
            Me.grpSpeed.Controls.Add(Me.nudRSY2)
            Me.grpSpeed.Controls.Add(Me.lblSpeedInUse)
            Me.grpSpeed.Controls.Add(Me.nudMaxVelLSH)
            Me.grpSpeed.Controls.Add(Me.nudMaxVelLSV)
            Me.grpSpeed.Controls.Add(Me.nudMaxVelRSH)
            Me.grpSpeed.Controls.Add(Me.nudMaxVelRSV)
            Me.grpSpeed.Controls.Add(Me.cbLSMaxVel)
            Me.grpSpeed.Controls.Add(Me.cbRSMaxVel)
            Me.grpSpeed.Location = New System.Drawing.Point(290, 92)
            Me.grpSpeed.Name = "grpSpeed"
            Me.grpSpeed.Size = New System.Drawing.Size(430, 206)
            Me.grpSpeed.TabIndex = 14
            Me.grpSpeed.Text = "Stick speeds (unit/min)"
            '
            'lblSpeed1
            '
            Me.lblSpeed1.AutoSize = True
            Me.lblSpeed1.Location = New System.Drawing.Point(110, 20)
            Me.lblSpeed1.Name = "lblSpeed1"
            Me.lblSpeed1.TabIndex = 0
            Me.lblSpeed1.Text = "L ←→"
            '
            'lblSpeed2
            '
            Me.lblSpeed2.AutoSize = True
            Me.lblSpeed2.Location = New System.Drawing.Point(190, 20)
            Me.lblSpeed2.Name = "lblSpeed2"
            Me.lblSpeed2.TabIndex = 1
            Me.lblSpeed2.Text = "L ↑↓"
            '
            'lblSpeed3
            '
            Me.lblSpeed3.AutoSize = True
            Me.lblSpeed3.Location = New System.Drawing.Point(270, 20)
            Me.lblSpeed3.Name = "lblSpeed3"
            Me.lblSpeed3.TabIndex = 2
            Me.lblSpeed3.Text = "R ←→"
            '
            'lblSpeed4
            '
            Me.lblSpeed4.AutoSize = True
            Me.lblSpeed4.Location = New System.Drawing.Point(350, 20)
            Me.lblSpeed4.Name = "lblSpeed4"
            Me.lblSpeed4.TabIndex = 3
            Me.lblSpeed4.Text = "R ↑↓"
            '
            'rbLSGrp1
            '
            Me.rbLSGrp1.AutoSize = True
            Me.rbLSGrp1.Checked = True
            Me.rbLSGrp1.Location = New System.Drawing.Point(10, 44)
            Me.rbLSGrp1.Name = "rbLSGrp1"
            Me.rbLSGrp1.TabIndex = 4
            Me.rbLSGrp1.Text = "Set 1"
            Me.rbLSGrp1.UseVisualStyleBackColor = True
            '
            'nudLSX
            '
            Me.nudLSX.Location = New System.Drawing.Point(110, 42)
            Me.nudLSX.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
            Me.nudLSX.Name = "nudLSX"
            Me.nudLSX.Size = New System.Drawing.Size(70, 23)
            Me.nudLSX.TabIndex = 5
            Me.nudLSX.Value = New Decimal(New Integer() {1000, 0, 0, 0})
            '
            'nudLSY
            '
            Me.nudLSY.Location = New System.Drawing.Point(190, 42)
            Me.nudLSY.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
            Me.nudLSY.Name = "nudLSY"
            Me.nudLSY.Size = New System.Drawing.Size(70, 23)
            Me.nudLSY.TabIndex = 6
            Me.nudLSY.Value = New Decimal(New Integer() {1000, 0, 0, 0})
            '
            'nudRSX
            '
            Me.nudRSX.Location = New System.Drawing.Point(270, 42)
            Me.nudRSX.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
            Me.nudRSX.Name = "nudRSX"
            Me.nudRSX.Size = New System.Drawing.Size(70, 23)
            Me.nudRSX.TabIndex = 7
            Me.nudRSX.Value = New Decimal(New Integer() {1000, 0, 0, 0})
            '
            'nudRSY
            '
            Me.nudRSY.Location = New System.Drawing.Point(350, 42)
            Me.nudRSY.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
            Me.nudRSY.Name = "nudRSY"
            Me.nudRSY.Size = New System.Drawing.Size(70, 23)
            Me.nudRSY.TabIndex = 8
            Me.nudRSY.Value = New Decimal(New Integer() {1000, 0, 0, 0})
            '
            'rbLSGrp2
            '
            Me.rbLSGrp2.AutoSize = True
            Me.rbLSGrp2.Location = New System.Drawing.Point(10, 74)
            Me.rbLSGrp2.Name = "rbLSGrp2"
            Me.rbLSGrp2.TabIndex = 9
            Me.rbLSGrp2.Text = "Set 2"
            Me.rbLSGrp2.UseVisualStyleBackColor = True
            '
            'nudLSX2
            '
            Me.nudLSX2.Location = New System.Drawing.Point(110, 72)
            Me.nudLSX2.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
            Me.nudLSX2.Name = "nudLSX2"
            Me.nudLSX2.Size = New System.Drawing.Size(70, 23)
            Me.nudLSX2.TabIndex = 10
            Me.nudLSX2.Value = New Decimal(New Integer() {200, 0, 0, 0})
            '
            'nudLSY2
            '
            Me.nudLSY2.Location = New System.Drawing.Point(190, 72)
            Me.nudLSY2.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
            Me.nudLSY2.Name = "nudLSY2"
            Me.nudLSY2.Size = New System.Drawing.Size(70, 23)
            Me.nudLSY2.TabIndex = 11
            Me.nudLSY2.Value = New Decimal(New Integer() {200, 0, 0, 0})
            '
            'nudRSX2
            '
            Me.nudRSX2.Location = New System.Drawing.Point(270, 72)
            Me.nudRSX2.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
            Me.nudRSX2.Name = "nudRSX2"
            Me.nudRSX2.Size = New System.Drawing.Size(70, 23)
            Me.nudRSX2.TabIndex = 12
            Me.nudRSX2.Value = New Decimal(New Integer() {200, 0, 0, 0})
            '
            'nudRSY2
            '
            Me.nudRSY2.Location = New System.Drawing.Point(350, 72)
            Me.nudRSY2.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
            Me.nudRSY2.Name = "nudRSY2"
            Me.nudRSY2.Size = New System.Drawing.Size(70, 23)
            Me.nudRSY2.TabIndex = 13
            Me.nudRSY2.Value = New Decimal(New Integer() {200, 0, 0, 0})
            '
            'lblSpeedInUse
            '
            Me.lblSpeedInUse.AutoSize = True
            Me.lblSpeedInUse.Location = New System.Drawing.Point(10, 106)
            Me.lblSpeedInUse.Name = "lblSpeedInUse"
            Me.lblSpeedInUse.TabIndex = 14
            Me.lblSpeedInUse.Text = "In use"
            '
            'nudMaxVelLSH
            '
            Me.nudMaxVelLSH.Location = New System.Drawing.Point(110, 104)
            Me.nudMaxVelLSH.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
            Me.nudMaxVelLSH.Name = "nudMaxVelLSH"
            Me.nudMaxVelLSH.Size = New System.Drawing.Size(70, 23)
            Me.nudMaxVelLSH.TabIndex = 15
            Me.nudMaxVelLSH.Value = New Decimal(New Integer() {1000, 0, 0, 0})
            '
            'nudMaxVelLSV
            '
            Me.nudMaxVelLSV.Location = New System.Drawing.Point(190, 104)
            Me.nudMaxVelLSV.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
            Me.nudMaxVelLSV.Name = "nudMaxVelLSV"
            Me.nudMaxVelLSV.Size = New System.Drawing.Size(70, 23)
            Me.nudMaxVelLSV.TabIndex = 16
            Me.nudMaxVelLSV.Value = New Decimal(New Integer() {1000, 0, 0, 0})
            '
            'nudMaxVelRSH
            '
            Me.nudMaxVelRSH.Location = New System.Drawing.Point(270, 104)
            Me.nudMaxVelRSH.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
            Me.nudMaxVelRSH.Name = "nudMaxVelRSH"
            Me.nudMaxVelRSH.Size = New System.Drawing.Size(70, 23)
            Me.nudMaxVelRSH.TabIndex = 17
            Me.nudMaxVelRSH.Value = New Decimal(New Integer() {1000, 0, 0, 0})
            '
            'nudMaxVelRSV
            '
            Me.nudMaxVelRSV.Location = New System.Drawing.Point(350, 104)
            Me.nudMaxVelRSV.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
            Me.nudMaxVelRSV.Name = "nudMaxVelRSV"
            Me.nudMaxVelRSV.Size = New System.Drawing.Size(70, 23)
            Me.nudMaxVelRSV.TabIndex = 18
            Me.nudMaxVelRSV.Value = New Decimal(New Integer() {1000, 0, 0, 0})
            '
            'cbLSMaxVel
            '
            Me.cbLSMaxVel.AutoSize = True
            Me.cbLSMaxVel.Checked = True
            Me.cbLSMaxVel.CheckState = System.Windows.Forms.CheckState.Checked
            Me.cbLSMaxVel.Location = New System.Drawing.Point(10, 140)
            Me.cbLSMaxVel.Name = "cbLSMaxVel"
            Me.cbLSMaxVel.TabIndex = 19
            Me.cbLSMaxVel.Text = "Left stick keeps to the speeds in use"
            Me.cbLSMaxVel.UseVisualStyleBackColor = True
            '
            'cbRSMaxVel
            '
            Me.cbRSMaxVel.AutoSize = True
            Me.cbRSMaxVel.Checked = True
            Me.cbRSMaxVel.CheckState = System.Windows.Forms.CheckState.Checked
            Me.cbRSMaxVel.Location = New System.Drawing.Point(10, 166)
            Me.cbRSMaxVel.Name = "cbRSMaxVel"
            Me.cbRSMaxVel.TabIndex = 20
            Me.cbRSMaxVel.Text = "Right stick keeps to the speeds in use"
            Me.cbRSMaxVel.UseVisualStyleBackColor = True
            '
            'lblCatalog
            '
            Me.lblCatalog.AutoSize = True
            Me.lblCatalog.Location = New System.Drawing.Point(12, 8)
            Me.lblCatalog.Name = "lblCatalog"
            Me.lblCatalog.TabIndex = 0
            Me.lblCatalog.Text = ""
            '
            'lbltabButtonsPress
            '
            Me.lbltabButtonsPress.AutoSize = True
            Me.lbltabButtonsPress.Location = New System.Drawing.Point(120, 36)
            Me.lbltabButtonsPress.Name = "lbltabButtonsPress"
            Me.lbltabButtonsPress.TabIndex = 1
            Me.lbltabButtonsPress.Text = "Press"
            '
            'lbltabButtonsTap
            '
            Me.lbltabButtonsTap.AutoSize = True
            Me.lbltabButtonsTap.Location = New System.Drawing.Point(330, 36)
            Me.lbltabButtonsTap.Name = "lbltabButtonsTap"
            Me.lbltabButtonsTap.TabIndex = 2
            Me.lbltabButtonsTap.Text = "Tap (release)"
            '
            'lbltabButtonsHold
            '
            Me.lbltabButtonsHold.AutoSize = True
            Me.lbltabButtonsHold.Location = New System.Drawing.Point(540, 36)
            Me.lbltabButtonsHold.Name = "lbltabButtonsHold"
            Me.lbltabButtonsHold.TabIndex = 3
            Me.lbltabButtonsHold.Text = "Hold (long press)"
            '
            'lblRowA
            '
            Me.lblRowA.AutoSize = True
            Me.lblRowA.Location = New System.Drawing.Point(12, 64)
            Me.lblRowA.Name = "lblRowA"
            Me.lblRowA.TabIndex = 4
            Me.lblRowA.Text = "A"
            '
            'CmbBox_APress
            '
            Me.CmbBox_APress.FormattingEnabled = True
            Me.CmbBox_APress.Location = New System.Drawing.Point(120, 60)
            Me.CmbBox_APress.Name = "CmbBox_APress"
            Me.CmbBox_APress.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_APress.TabIndex = 5
            '
            'CmbBox_ARelease
            '
            Me.CmbBox_ARelease.FormattingEnabled = True
            Me.CmbBox_ARelease.Location = New System.Drawing.Point(330, 60)
            Me.CmbBox_ARelease.Name = "CmbBox_ARelease"
            Me.CmbBox_ARelease.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_ARelease.TabIndex = 6
            '
            'CmbBox_ALongRelease
            '
            Me.CmbBox_ALongRelease.FormattingEnabled = True
            Me.CmbBox_ALongRelease.Location = New System.Drawing.Point(540, 60)
            Me.CmbBox_ALongRelease.Name = "CmbBox_ALongRelease"
            Me.CmbBox_ALongRelease.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_ALongRelease.TabIndex = 7
            '
            'lblRowB
            '
            Me.lblRowB.AutoSize = True
            Me.lblRowB.Location = New System.Drawing.Point(12, 96)
            Me.lblRowB.Name = "lblRowB"
            Me.lblRowB.TabIndex = 8
            Me.lblRowB.Text = "B"
            '
            'CmbBox_BPress
            '
            Me.CmbBox_BPress.FormattingEnabled = True
            Me.CmbBox_BPress.Location = New System.Drawing.Point(120, 92)
            Me.CmbBox_BPress.Name = "CmbBox_BPress"
            Me.CmbBox_BPress.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_BPress.TabIndex = 9
            '
            'CmbBox_BRelease
            '
            Me.CmbBox_BRelease.FormattingEnabled = True
            Me.CmbBox_BRelease.Location = New System.Drawing.Point(330, 92)
            Me.CmbBox_BRelease.Name = "CmbBox_BRelease"
            Me.CmbBox_BRelease.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_BRelease.TabIndex = 10
            '
            'CmbBox_BLongRelease
            '
            Me.CmbBox_BLongRelease.FormattingEnabled = True
            Me.CmbBox_BLongRelease.Location = New System.Drawing.Point(540, 92)
            Me.CmbBox_BLongRelease.Name = "CmbBox_BLongRelease"
            Me.CmbBox_BLongRelease.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_BLongRelease.TabIndex = 11
            '
            'lblRowX
            '
            Me.lblRowX.AutoSize = True
            Me.lblRowX.Location = New System.Drawing.Point(12, 128)
            Me.lblRowX.Name = "lblRowX"
            Me.lblRowX.TabIndex = 12
            Me.lblRowX.Text = "X"
            '
            'CmbBox_XPress
            '
            Me.CmbBox_XPress.FormattingEnabled = True
            Me.CmbBox_XPress.Location = New System.Drawing.Point(120, 124)
            Me.CmbBox_XPress.Name = "CmbBox_XPress"
            Me.CmbBox_XPress.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_XPress.TabIndex = 13
            '
            'CmbBox_XRelease
            '
            Me.CmbBox_XRelease.FormattingEnabled = True
            Me.CmbBox_XRelease.Location = New System.Drawing.Point(330, 124)
            Me.CmbBox_XRelease.Name = "CmbBox_XRelease"
            Me.CmbBox_XRelease.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_XRelease.TabIndex = 14
            '
            'CmbBox_XLongRelease
            '
            Me.CmbBox_XLongRelease.FormattingEnabled = True
            Me.CmbBox_XLongRelease.Location = New System.Drawing.Point(540, 124)
            Me.CmbBox_XLongRelease.Name = "CmbBox_XLongRelease"
            Me.CmbBox_XLongRelease.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_XLongRelease.TabIndex = 15
            '
            'lblRowY
            '
            Me.lblRowY.AutoSize = True
            Me.lblRowY.Location = New System.Drawing.Point(12, 160)
            Me.lblRowY.Name = "lblRowY"
            Me.lblRowY.TabIndex = 16
            Me.lblRowY.Text = "Y"
            '
            'CmbBox_YPress
            '
            Me.CmbBox_YPress.FormattingEnabled = True
            Me.CmbBox_YPress.Location = New System.Drawing.Point(120, 156)
            Me.CmbBox_YPress.Name = "CmbBox_YPress"
            Me.CmbBox_YPress.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_YPress.TabIndex = 17
            '
            'CmbBox_YRelease
            '
            Me.CmbBox_YRelease.FormattingEnabled = True
            Me.CmbBox_YRelease.Location = New System.Drawing.Point(330, 156)
            Me.CmbBox_YRelease.Name = "CmbBox_YRelease"
            Me.CmbBox_YRelease.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_YRelease.TabIndex = 18
            '
            'CmbBox_YLongRelease
            '
            Me.CmbBox_YLongRelease.FormattingEnabled = True
            Me.CmbBox_YLongRelease.Location = New System.Drawing.Point(540, 156)
            Me.CmbBox_YLongRelease.Name = "CmbBox_YLongRelease"
            Me.CmbBox_YLongRelease.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_YLongRelease.TabIndex = 19
            '
            'lblRowLSClick
            '
            Me.lblRowLSClick.AutoSize = True
            Me.lblRowLSClick.Location = New System.Drawing.Point(12, 192)
            Me.lblRowLSClick.Name = "lblRowLSClick"
            Me.lblRowLSClick.TabIndex = 20
            Me.lblRowLSClick.Text = "Left stick click"
            '
            'CmbBox_LSClickPress
            '
            Me.CmbBox_LSClickPress.FormattingEnabled = True
            Me.CmbBox_LSClickPress.Location = New System.Drawing.Point(120, 188)
            Me.CmbBox_LSClickPress.Name = "CmbBox_LSClickPress"
            Me.CmbBox_LSClickPress.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_LSClickPress.TabIndex = 21
            '
            'CmbBox_LSClickRelease
            '
            Me.CmbBox_LSClickRelease.FormattingEnabled = True
            Me.CmbBox_LSClickRelease.Location = New System.Drawing.Point(330, 188)
            Me.CmbBox_LSClickRelease.Name = "CmbBox_LSClickRelease"
            Me.CmbBox_LSClickRelease.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_LSClickRelease.TabIndex = 22
            '
            'CmbBox_LSClickLongRelease
            '
            Me.CmbBox_LSClickLongRelease.FormattingEnabled = True
            Me.CmbBox_LSClickLongRelease.Location = New System.Drawing.Point(540, 188)
            Me.CmbBox_LSClickLongRelease.Name = "CmbBox_LSClickLongRelease"
            Me.CmbBox_LSClickLongRelease.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_LSClickLongRelease.TabIndex = 23
            '
            'lblRowRSClick
            '
            Me.lblRowRSClick.AutoSize = True
            Me.lblRowRSClick.Location = New System.Drawing.Point(12, 224)
            Me.lblRowRSClick.Name = "lblRowRSClick"
            Me.lblRowRSClick.TabIndex = 24
            Me.lblRowRSClick.Text = "Right stick click"
            '
            'CmbBox_RSClickPress
            '
            Me.CmbBox_RSClickPress.FormattingEnabled = True
            Me.CmbBox_RSClickPress.Location = New System.Drawing.Point(120, 220)
            Me.CmbBox_RSClickPress.Name = "CmbBox_RSClickPress"
            Me.CmbBox_RSClickPress.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_RSClickPress.TabIndex = 25
            '
            'CmbBox_RSClickRelease
            '
            Me.CmbBox_RSClickRelease.FormattingEnabled = True
            Me.CmbBox_RSClickRelease.Location = New System.Drawing.Point(330, 220)
            Me.CmbBox_RSClickRelease.Name = "CmbBox_RSClickRelease"
            Me.CmbBox_RSClickRelease.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_RSClickRelease.TabIndex = 26
            '
            'CmbBox_RSClickLongRelease
            '
            Me.CmbBox_RSClickLongRelease.FormattingEnabled = True
            Me.CmbBox_RSClickLongRelease.Location = New System.Drawing.Point(540, 220)
            Me.CmbBox_RSClickLongRelease.Name = "CmbBox_RSClickLongRelease"
            Me.CmbBox_RSClickLongRelease.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_RSClickLongRelease.TabIndex = 27
            '
            'lblRowStart
            '
            Me.lblRowStart.AutoSize = True
            Me.lblRowStart.Location = New System.Drawing.Point(12, 256)
            Me.lblRowStart.Name = "lblRowStart"
            Me.lblRowStart.TabIndex = 28
            Me.lblRowStart.Text = "Start"
            '
            'CmbBox_StartPress
            '
            Me.CmbBox_StartPress.FormattingEnabled = True
            Me.CmbBox_StartPress.Location = New System.Drawing.Point(120, 252)
            Me.CmbBox_StartPress.Name = "CmbBox_StartPress"
            Me.CmbBox_StartPress.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_StartPress.TabIndex = 29
            '
            'CmbBox_StartRelease
            '
            Me.CmbBox_StartRelease.FormattingEnabled = True
            Me.CmbBox_StartRelease.Location = New System.Drawing.Point(330, 252)
            Me.CmbBox_StartRelease.Name = "CmbBox_StartRelease"
            Me.CmbBox_StartRelease.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_StartRelease.TabIndex = 30
            '
            'CmbBox_StartLongRelease
            '
            Me.CmbBox_StartLongRelease.FormattingEnabled = True
            Me.CmbBox_StartLongRelease.Location = New System.Drawing.Point(540, 252)
            Me.CmbBox_StartLongRelease.Name = "CmbBox_StartLongRelease"
            Me.CmbBox_StartLongRelease.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_StartLongRelease.TabIndex = 31
            '
            'cbCustomDpad
            '
            Me.cbCustomDpad.AutoSize = True
            Me.cbCustomDpad.Location = New System.Drawing.Point(12, 12)
            Me.cbCustomDpad.Name = "cbCustomDpad"
            Me.cbCustomDpad.TabIndex = 0
            Me.cbCustomDpad.Text = "Run the actions below (otherwise each press is one step jog on the axis chosen here)"
            Me.cbCustomDpad.UseVisualStyleBackColor = True
            '
            'lblUDDpad
            '
            Me.lblUDDpad.AutoSize = True
            Me.lblUDDpad.Location = New System.Drawing.Point(12, 46)
            Me.lblUDDpad.Name = "lblUDDpad"
            Me.lblUDDpad.TabIndex = 1
            Me.lblUDDpad.Text = "D-pad ↑↓ axis"
            '
            'comboUDDpad
            '
            Me.comboUDDpad.Items.AddRange(New Object() {"", "Xaxis", "Yaxis", "Zaxis", "Aaxis", "Baxis", "Caxis", "Rev_Xaxis", "Rev_Yaxis", "Rev_Zaxis", "Rev_Aaxis", "Rev_Baxis", "Rev_Caxis"})
            Me.comboUDDpad.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.comboUDDpad.FormattingEnabled = True
            Me.comboUDDpad.Location = New System.Drawing.Point(120, 42)
            Me.comboUDDpad.Name = "comboUDDpad"
            Me.comboUDDpad.Size = New System.Drawing.Size(110, 23)
            Me.comboUDDpad.TabIndex = 2
            Me.comboUDDpad.Text = "Yaxis"
            '
            'lblLRDpad
            '
            Me.lblLRDpad.AutoSize = True
            Me.lblLRDpad.Location = New System.Drawing.Point(250, 46)
            Me.lblLRDpad.Name = "lblLRDpad"
            Me.lblLRDpad.TabIndex = 3
            Me.lblLRDpad.Text = "D-pad ←→ axis"
            '
            'comboLRDpad
            '
            Me.comboLRDpad.Items.AddRange(New Object() {"", "Xaxis", "Yaxis", "Zaxis", "Aaxis", "Baxis", "Caxis", "Rev_Xaxis", "Rev_Yaxis", "Rev_Zaxis", "Rev_Aaxis", "Rev_Baxis", "Rev_Caxis"})
            Me.comboLRDpad.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.comboLRDpad.FormattingEnabled = True
            Me.comboLRDpad.Location = New System.Drawing.Point(360, 42)
            Me.comboLRDpad.Name = "comboLRDpad"
            Me.comboLRDpad.Size = New System.Drawing.Size(110, 23)
            Me.comboLRDpad.TabIndex = 4
            Me.comboLRDpad.Text = "Xaxis"
            '
            'lblLRShoulder
            '
            Me.lblLRShoulder.AutoSize = True
            Me.lblLRShoulder.Location = New System.Drawing.Point(490, 46)
            Me.lblLRShoulder.Name = "lblLRShoulder"
            Me.lblLRShoulder.TabIndex = 5
            Me.lblLRShoulder.Text = "LB / RB axis"
            '
            'comboLRShoulder
            '
            Me.comboLRShoulder.Items.AddRange(New Object() {"", "Xaxis", "Yaxis", "Zaxis", "Aaxis", "Baxis", "Caxis", "Rev_Xaxis", "Rev_Yaxis", "Rev_Zaxis", "Rev_Aaxis", "Rev_Baxis", "Rev_Caxis"})
            Me.comboLRShoulder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.comboLRShoulder.FormattingEnabled = True
            Me.comboLRShoulder.Location = New System.Drawing.Point(580, 42)
            Me.comboLRShoulder.Name = "comboLRShoulder"
            Me.comboLRShoulder.Size = New System.Drawing.Size(110, 23)
            Me.comboLRShoulder.TabIndex = 6
            Me.comboLRShoulder.Text = "Zaxis"
            '
            'lbltabDpadPress
            '
            Me.lbltabDpadPress.AutoSize = True
            Me.lbltabDpadPress.Location = New System.Drawing.Point(120, 82)
            Me.lbltabDpadPress.Name = "lbltabDpadPress"
            Me.lbltabDpadPress.TabIndex = 7
            Me.lbltabDpadPress.Text = "Press"
            '
            'lbltabDpadTap
            '
            Me.lbltabDpadTap.AutoSize = True
            Me.lbltabDpadTap.Location = New System.Drawing.Point(330, 82)
            Me.lbltabDpadTap.Name = "lbltabDpadTap"
            Me.lbltabDpadTap.TabIndex = 8
            Me.lbltabDpadTap.Text = "Tap (release)"
            '
            'lbltabDpadHold
            '
            Me.lbltabDpadHold.AutoSize = True
            Me.lbltabDpadHold.Location = New System.Drawing.Point(540, 82)
            Me.lbltabDpadHold.Name = "lbltabDpadHold"
            Me.lbltabDpadHold.TabIndex = 9
            Me.lbltabDpadHold.Text = "Hold (long press)"
            '
            'lblRowDUp
            '
            Me.lblRowDUp.AutoSize = True
            Me.lblRowDUp.Location = New System.Drawing.Point(12, 110)
            Me.lblRowDUp.Name = "lblRowDUp"
            Me.lblRowDUp.TabIndex = 10
            Me.lblRowDUp.Text = "D-pad up"
            '
            'CmbBox_DUpPress
            '
            Me.CmbBox_DUpPress.FormattingEnabled = True
            Me.CmbBox_DUpPress.Location = New System.Drawing.Point(120, 106)
            Me.CmbBox_DUpPress.Name = "CmbBox_DUpPress"
            Me.CmbBox_DUpPress.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_DUpPress.TabIndex = 11
            '
            'CmbBox_DUpRelease
            '
            Me.CmbBox_DUpRelease.FormattingEnabled = True
            Me.CmbBox_DUpRelease.Location = New System.Drawing.Point(330, 106)
            Me.CmbBox_DUpRelease.Name = "CmbBox_DUpRelease"
            Me.CmbBox_DUpRelease.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_DUpRelease.TabIndex = 12
            '
            'CmbBox_DUpHold
            '
            Me.CmbBox_DUpHold.FormattingEnabled = True
            Me.CmbBox_DUpHold.Location = New System.Drawing.Point(540, 106)
            Me.CmbBox_DUpHold.Name = "CmbBox_DUpHold"
            Me.CmbBox_DUpHold.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_DUpHold.TabIndex = 13
            '
            'lblRowDDn
            '
            Me.lblRowDDn.AutoSize = True
            Me.lblRowDDn.Location = New System.Drawing.Point(12, 142)
            Me.lblRowDDn.Name = "lblRowDDn"
            Me.lblRowDDn.TabIndex = 14
            Me.lblRowDDn.Text = "D-pad down"
            '
            'CmbBox_DDnPress
            '
            Me.CmbBox_DDnPress.FormattingEnabled = True
            Me.CmbBox_DDnPress.Location = New System.Drawing.Point(120, 138)
            Me.CmbBox_DDnPress.Name = "CmbBox_DDnPress"
            Me.CmbBox_DDnPress.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_DDnPress.TabIndex = 15
            '
            'CmbBox_DDnRelease
            '
            Me.CmbBox_DDnRelease.FormattingEnabled = True
            Me.CmbBox_DDnRelease.Location = New System.Drawing.Point(330, 138)
            Me.CmbBox_DDnRelease.Name = "CmbBox_DDnRelease"
            Me.CmbBox_DDnRelease.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_DDnRelease.TabIndex = 16
            '
            'CmbBox_DDnHold
            '
            Me.CmbBox_DDnHold.FormattingEnabled = True
            Me.CmbBox_DDnHold.Location = New System.Drawing.Point(540, 138)
            Me.CmbBox_DDnHold.Name = "CmbBox_DDnHold"
            Me.CmbBox_DDnHold.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_DDnHold.TabIndex = 17
            '
            'lblRowDL
            '
            Me.lblRowDL.AutoSize = True
            Me.lblRowDL.Location = New System.Drawing.Point(12, 174)
            Me.lblRowDL.Name = "lblRowDL"
            Me.lblRowDL.TabIndex = 18
            Me.lblRowDL.Text = "D-pad left"
            '
            'CmbBox_DLPress
            '
            Me.CmbBox_DLPress.FormattingEnabled = True
            Me.CmbBox_DLPress.Location = New System.Drawing.Point(120, 170)
            Me.CmbBox_DLPress.Name = "CmbBox_DLPress"
            Me.CmbBox_DLPress.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_DLPress.TabIndex = 19
            '
            'CmbBox_DLRelease
            '
            Me.CmbBox_DLRelease.FormattingEnabled = True
            Me.CmbBox_DLRelease.Location = New System.Drawing.Point(330, 170)
            Me.CmbBox_DLRelease.Name = "CmbBox_DLRelease"
            Me.CmbBox_DLRelease.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_DLRelease.TabIndex = 20
            '
            'CmbBox_DLHold
            '
            Me.CmbBox_DLHold.FormattingEnabled = True
            Me.CmbBox_DLHold.Location = New System.Drawing.Point(540, 170)
            Me.CmbBox_DLHold.Name = "CmbBox_DLHold"
            Me.CmbBox_DLHold.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_DLHold.TabIndex = 21
            '
            'lblRowDR
            '
            Me.lblRowDR.AutoSize = True
            Me.lblRowDR.Location = New System.Drawing.Point(12, 206)
            Me.lblRowDR.Name = "lblRowDR"
            Me.lblRowDR.TabIndex = 22
            Me.lblRowDR.Text = "D-pad right"
            '
            'CmbBox_DRPress
            '
            Me.CmbBox_DRPress.FormattingEnabled = True
            Me.CmbBox_DRPress.Location = New System.Drawing.Point(120, 202)
            Me.CmbBox_DRPress.Name = "CmbBox_DRPress"
            Me.CmbBox_DRPress.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_DRPress.TabIndex = 23
            '
            'CmbBox_DRRelease
            '
            Me.CmbBox_DRRelease.FormattingEnabled = True
            Me.CmbBox_DRRelease.Location = New System.Drawing.Point(330, 202)
            Me.CmbBox_DRRelease.Name = "CmbBox_DRRelease"
            Me.CmbBox_DRRelease.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_DRRelease.TabIndex = 24
            '
            'CmbBox_DRHold
            '
            Me.CmbBox_DRHold.FormattingEnabled = True
            Me.CmbBox_DRHold.Location = New System.Drawing.Point(540, 202)
            Me.CmbBox_DRHold.Name = "CmbBox_DRHold"
            Me.CmbBox_DRHold.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_DRHold.TabIndex = 25
            '
            'lblRowLS
            '
            Me.lblRowLS.AutoSize = True
            Me.lblRowLS.Location = New System.Drawing.Point(12, 238)
            Me.lblRowLS.Name = "lblRowLS"
            Me.lblRowLS.TabIndex = 26
            Me.lblRowLS.Text = "LB"
            '
            'CmbBox_LSPress
            '
            Me.CmbBox_LSPress.FormattingEnabled = True
            Me.CmbBox_LSPress.Location = New System.Drawing.Point(120, 234)
            Me.CmbBox_LSPress.Name = "CmbBox_LSPress"
            Me.CmbBox_LSPress.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_LSPress.TabIndex = 27
            '
            'CmbBox_LSRelease
            '
            Me.CmbBox_LSRelease.FormattingEnabled = True
            Me.CmbBox_LSRelease.Location = New System.Drawing.Point(330, 234)
            Me.CmbBox_LSRelease.Name = "CmbBox_LSRelease"
            Me.CmbBox_LSRelease.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_LSRelease.TabIndex = 28
            '
            'CmbBox_LSHold
            '
            Me.CmbBox_LSHold.FormattingEnabled = True
            Me.CmbBox_LSHold.Location = New System.Drawing.Point(540, 234)
            Me.CmbBox_LSHold.Name = "CmbBox_LSHold"
            Me.CmbBox_LSHold.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_LSHold.TabIndex = 29
            '
            'lblRowRS
            '
            Me.lblRowRS.AutoSize = True
            Me.lblRowRS.Location = New System.Drawing.Point(12, 270)
            Me.lblRowRS.Name = "lblRowRS"
            Me.lblRowRS.TabIndex = 30
            Me.lblRowRS.Text = "RB"
            '
            'CmbBox_RSPress
            '
            Me.CmbBox_RSPress.FormattingEnabled = True
            Me.CmbBox_RSPress.Location = New System.Drawing.Point(120, 266)
            Me.CmbBox_RSPress.Name = "CmbBox_RSPress"
            Me.CmbBox_RSPress.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_RSPress.TabIndex = 31
            '
            'CmbBox_RSRelease
            '
            Me.CmbBox_RSRelease.FormattingEnabled = True
            Me.CmbBox_RSRelease.Location = New System.Drawing.Point(330, 266)
            Me.CmbBox_RSRelease.Name = "CmbBox_RSRelease"
            Me.CmbBox_RSRelease.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_RSRelease.TabIndex = 32
            '
            'CmbBox_RSHold
            '
            Me.CmbBox_RSHold.FormattingEnabled = True
            Me.CmbBox_RSHold.Location = New System.Drawing.Point(540, 266)
            Me.CmbBox_RSHold.Name = "CmbBox_RSHold"
            Me.CmbBox_RSHold.Size = New System.Drawing.Size(200, 23)
            Me.CmbBox_RSHold.TabIndex = 33
            '
            'grpStatusBar
            '
            Me.grpStatusBar.Controls.Add(Me.cbSbName)
            Me.grpStatusBar.Controls.Add(Me.cbSbAlarm)
            Me.grpStatusBar.Controls.Add(Me.cbSbMode)
            Me.grpStatusBar.Controls.Add(Me.cbSbStep)
            Me.grpStatusBar.Controls.Add(Me.cbSbSpeed)
            Me.grpStatusBar.Controls.Add(Me.cbSbSticks)
            Me.grpStatusBar.Controls.Add(Me.cbSbPad)
            Me.grpStatusBar.Controls.Add(Me.cbSbBlocked)
            Me.grpStatusBar.Controls.Add(Me.cbSbHold)
            Me.grpStatusBar.Controls.Add(Me.cbSbFit)
            Me.grpStatusBar.Controls.Add(Me.cbSbColour)
            Me.grpStatusBar.Controls.Add(Me.cbSbClickThrough)
            Me.grpStatusBar.Controls.Add(Me.lblSbEdge)
            Me.grpStatusBar.Controls.Add(Me.cboSbEdge)
            Me.grpStatusBar.Controls.Add(Me.lblSbTextSize)
            Me.grpStatusBar.Controls.Add(Me.nudSbTextSize)
            Me.grpStatusBar.Controls.Add(Me.lblSbOpacity)
            Me.grpStatusBar.Controls.Add(Me.nudSbOpacity)
            Me.grpStatusBar.Location = New System.Drawing.Point(12, 12)
            Me.grpStatusBar.Name = "grpStatusBar"
            Me.grpStatusBar.Size = New System.Drawing.Size(350, 420)
            Me.grpStatusBar.TabIndex = 0
            Me.grpStatusBar.Text = "Status bar"
            '
            'cbSbName
            '
            Me.cbSbName.AutoSize = True
            Me.cbSbName.Checked = True
            Me.cbSbName.CheckState = System.Windows.Forms.CheckState.Checked
            Me.cbSbName.Location = New System.Drawing.Point(10, 24)
            Me.cbSbName.Name = "cbSbName"
            Me.cbSbName.TabIndex = 0
            Me.cbSbName.Text = "Plug-in name"
            Me.cbSbName.UseVisualStyleBackColor = True
            '
            'cbSbAlarm
            '
            Me.cbSbAlarm.AutoSize = True
            Me.cbSbAlarm.Checked = True
            Me.cbSbAlarm.CheckState = System.Windows.Forms.CheckState.Checked
            Me.cbSbAlarm.Location = New System.Drawing.Point(10, 48)
            Me.cbSbAlarm.Name = "cbSbAlarm"
            Me.cbSbAlarm.TabIndex = 1
            Me.cbSbAlarm.Text = "Alarm"
            Me.cbSbAlarm.UseVisualStyleBackColor = True
            '
            'cbSbMode
            '
            Me.cbSbMode.AutoSize = True
            Me.cbSbMode.Checked = True
            Me.cbSbMode.CheckState = System.Windows.Forms.CheckState.Checked
            Me.cbSbMode.Location = New System.Drawing.Point(10, 72)
            Me.cbSbMode.Name = "cbSbMode"
            Me.cbSbMode.TabIndex = 2
            Me.cbSbMode.Text = "Mode"
            Me.cbSbMode.UseVisualStyleBackColor = True
            '
            'cbSbStep
            '
            Me.cbSbStep.AutoSize = True
            Me.cbSbStep.Checked = True
            Me.cbSbStep.CheckState = System.Windows.Forms.CheckState.Checked
            Me.cbSbStep.Location = New System.Drawing.Point(10, 96)
            Me.cbSbStep.Name = "cbSbStep"
            Me.cbSbStep.TabIndex = 3
            Me.cbSbStep.Text = "Jog step"
            Me.cbSbStep.UseVisualStyleBackColor = True
            '
            'cbSbSpeed
            '
            Me.cbSbSpeed.AutoSize = True
            Me.cbSbSpeed.Checked = True
            Me.cbSbSpeed.CheckState = System.Windows.Forms.CheckState.Checked
            Me.cbSbSpeed.Location = New System.Drawing.Point(10, 120)
            Me.cbSbSpeed.Name = "cbSbSpeed"
            Me.cbSbSpeed.TabIndex = 4
            Me.cbSbSpeed.Text = "Speed set"
            Me.cbSbSpeed.UseVisualStyleBackColor = True
            '
            'cbSbSticks
            '
            Me.cbSbSticks.AutoSize = True
            Me.cbSbSticks.Checked = True
            Me.cbSbSticks.CheckState = System.Windows.Forms.CheckState.Checked
            Me.cbSbSticks.Location = New System.Drawing.Point(10, 144)
            Me.cbSbSticks.Name = "cbSbSticks"
            Me.cbSbSticks.TabIndex = 5
            Me.cbSbSticks.Text = "Sticks"
            Me.cbSbSticks.UseVisualStyleBackColor = True
            '
            'cbSbPad
            '
            Me.cbSbPad.AutoSize = True
            Me.cbSbPad.Checked = True
            Me.cbSbPad.CheckState = System.Windows.Forms.CheckState.Checked
            Me.cbSbPad.Location = New System.Drawing.Point(10, 168)
            Me.cbSbPad.Name = "cbSbPad"
            Me.cbSbPad.TabIndex = 6
            Me.cbSbPad.Text = "Pad status"
            Me.cbSbPad.UseVisualStyleBackColor = True
            '
            'cbSbBlocked
            '
            Me.cbSbBlocked.AutoSize = True
            Me.cbSbBlocked.Checked = True
            Me.cbSbBlocked.CheckState = System.Windows.Forms.CheckState.Checked
            Me.cbSbBlocked.Location = New System.Drawing.Point(10, 192)
            Me.cbSbBlocked.Name = "cbSbBlocked"
            Me.cbSbBlocked.TabIndex = 7
            Me.cbSbBlocked.Text = "Actions blocked"
            Me.cbSbBlocked.UseVisualStyleBackColor = True
            '
            'cbSbHold
            '
            Me.cbSbHold.AutoSize = True
            Me.cbSbHold.Checked = True
            Me.cbSbHold.CheckState = System.Windows.Forms.CheckState.Checked
            Me.cbSbHold.Location = New System.Drawing.Point(10, 216)
            Me.cbSbHold.Name = "cbSbHold"
            Me.cbSbHold.TabIndex = 8
            Me.cbSbHold.Text = "Long-press progress"
            Me.cbSbHold.UseVisualStyleBackColor = True
            '
            'cbSbFit
            '
            Me.cbSbFit.AutoSize = True
            Me.cbSbFit.Checked = True
            Me.cbSbFit.CheckState = System.Windows.Forms.CheckState.Checked
            Me.cbSbFit.Location = New System.Drawing.Point(10, 240)
            Me.cbSbFit.Name = "cbSbFit"
            Me.cbSbFit.TabIndex = 9
            Me.cbSbFit.Text = "Fit to its content"
            Me.cbSbFit.UseVisualStyleBackColor = True
            '
            'cbSbColour
            '
            Me.cbSbColour.AutoSize = True
            Me.cbSbColour.Checked = True
            Me.cbSbColour.CheckState = System.Windows.Forms.CheckState.Checked
            Me.cbSbColour.Location = New System.Drawing.Point(10, 264)
            Me.cbSbColour.Name = "cbSbColour"
            Me.cbSbColour.TabIndex = 10
            Me.cbSbColour.Text = "Colour by mode"
            Me.cbSbColour.UseVisualStyleBackColor = True
            '
            'cbSbClickThrough
            '
            Me.cbSbClickThrough.AutoSize = True
            Me.cbSbClickThrough.Location = New System.Drawing.Point(10, 288)
            Me.cbSbClickThrough.Name = "cbSbClickThrough"
            Me.cbSbClickThrough.TabIndex = 11
            Me.cbSbClickThrough.Text = "Click-through"
            Me.cbSbClickThrough.UseVisualStyleBackColor = True
            '
            'lblSbEdge
            '
            Me.lblSbEdge.AutoSize = True
            Me.lblSbEdge.Location = New System.Drawing.Point(10, 318)
            Me.lblSbEdge.Name = "lblSbEdge"
            Me.lblSbEdge.TabIndex = 12
            Me.lblSbEdge.Text = "Screen edge"
            '
            'cboSbEdge
            '
            Me.cboSbEdge.Items.AddRange(New Object() {"Top", "Bottom", "Left", "Right"})
            Me.cboSbEdge.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cboSbEdge.FormattingEnabled = True
            Me.cboSbEdge.Location = New System.Drawing.Point(120, 314)
            Me.cboSbEdge.Name = "cboSbEdge"
            Me.cboSbEdge.Size = New System.Drawing.Size(100, 23)
            Me.cboSbEdge.TabIndex = 13
            Me.cboSbEdge.Text = "Top"
            '
            'lblSbTextSize
            '
            Me.lblSbTextSize.AutoSize = True
            Me.lblSbTextSize.Location = New System.Drawing.Point(10, 348)
            Me.lblSbTextSize.Name = "lblSbTextSize"
            Me.lblSbTextSize.TabIndex = 14
            Me.lblSbTextSize.Text = "Text size"
            '
            'nudSbTextSize
            '
            Me.nudSbTextSize.Location = New System.Drawing.Point(120, 346)
            Me.nudSbTextSize.Maximum = New Decimal(New Integer() {40, 0, 0, 0})
            Me.nudSbTextSize.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
            Me.nudSbTextSize.Name = "nudSbTextSize"
            Me.nudSbTextSize.Size = New System.Drawing.Size(60, 23)
            Me.nudSbTextSize.TabIndex = 15
            Me.nudSbTextSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
            '
            'lblSbOpacity
            '
            Me.lblSbOpacity.AutoSize = True
            Me.lblSbOpacity.Location = New System.Drawing.Point(10, 378)
            Me.lblSbOpacity.Name = "lblSbOpacity"
            Me.lblSbOpacity.TabIndex = 16
            Me.lblSbOpacity.Text = "Opacity %"
            '
            'nudSbOpacity
            '
            Me.nudSbOpacity.Location = New System.Drawing.Point(120, 376)
            Me.nudSbOpacity.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
            Me.nudSbOpacity.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
            Me.nudSbOpacity.Name = "nudSbOpacity"
            Me.nudSbOpacity.Size = New System.Drawing.Size(60, 23)
            Me.nudSbOpacity.TabIndex = 17
            Me.nudSbOpacity.Value = New Decimal(New Integer() {90, 0, 0, 0})
            '
            'grpOverlay
            '
            Me.grpOverlay.Controls.Add(Me.cbMappingDiagram)
            Me.grpOverlay.Controls.Add(Me.cbMappingClickThrough)
            Me.grpOverlay.Controls.Add(Me.lblMappingFontSize)
            Me.grpOverlay.Controls.Add(Me.nudMappingFontSize)
            Me.grpOverlay.Controls.Add(Me.lblMappingOpacity)
            Me.grpOverlay.Controls.Add(Me.nudMappingOpacity)
            Me.grpOverlay.Controls.Add(Me.lblMappingAutoHide)
            Me.grpOverlay.Controls.Add(Me.nudMappingAutoHide)
            Me.grpOverlay.Location = New System.Drawing.Point(376, 12)
            Me.grpOverlay.Name = "grpOverlay"
            Me.grpOverlay.Size = New System.Drawing.Size(350, 170)
            Me.grpOverlay.TabIndex = 1
            Me.grpOverlay.Text = "Mapping overlay"
            '
            'cbMappingDiagram
            '
            Me.cbMappingDiagram.AutoSize = True
            Me.cbMappingDiagram.Checked = True
            Me.cbMappingDiagram.CheckState = System.Windows.Forms.CheckState.Checked
            Me.cbMappingDiagram.Location = New System.Drawing.Point(10, 24)
            Me.cbMappingDiagram.Name = "cbMappingDiagram"
            Me.cbMappingDiagram.TabIndex = 0
            Me.cbMappingDiagram.Text = "Show as a pad diagram"
            Me.cbMappingDiagram.UseVisualStyleBackColor = True
            '
            'cbMappingClickThrough
            '
            Me.cbMappingClickThrough.AutoSize = True
            Me.cbMappingClickThrough.Location = New System.Drawing.Point(10, 48)
            Me.cbMappingClickThrough.Name = "cbMappingClickThrough"
            Me.cbMappingClickThrough.TabIndex = 1
            Me.cbMappingClickThrough.Text = "Click-through"
            Me.cbMappingClickThrough.UseVisualStyleBackColor = True
            '
            'lblMappingFontSize
            '
            Me.lblMappingFontSize.AutoSize = True
            Me.lblMappingFontSize.Location = New System.Drawing.Point(10, 80)
            Me.lblMappingFontSize.Name = "lblMappingFontSize"
            Me.lblMappingFontSize.TabIndex = 2
            Me.lblMappingFontSize.Text = "Font size"
            '
            'nudMappingFontSize
            '
            Me.nudMappingFontSize.Location = New System.Drawing.Point(140, 78)
            Me.nudMappingFontSize.Maximum = New Decimal(New Integer() {40, 0, 0, 0})
            Me.nudMappingFontSize.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
            Me.nudMappingFontSize.Name = "nudMappingFontSize"
            Me.nudMappingFontSize.Size = New System.Drawing.Size(60, 23)
            Me.nudMappingFontSize.TabIndex = 3
            Me.nudMappingFontSize.Value = New Decimal(New Integer() {11, 0, 0, 0})
            '
            'lblMappingOpacity
            '
            Me.lblMappingOpacity.AutoSize = True
            Me.lblMappingOpacity.Location = New System.Drawing.Point(10, 110)
            Me.lblMappingOpacity.Name = "lblMappingOpacity"
            Me.lblMappingOpacity.TabIndex = 4
            Me.lblMappingOpacity.Text = "Opacity %"
            '
            'nudMappingOpacity
            '
            Me.nudMappingOpacity.Location = New System.Drawing.Point(140, 108)
            Me.nudMappingOpacity.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
            Me.nudMappingOpacity.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
            Me.nudMappingOpacity.Name = "nudMappingOpacity"
            Me.nudMappingOpacity.Size = New System.Drawing.Size(60, 23)
            Me.nudMappingOpacity.TabIndex = 5
            Me.nudMappingOpacity.Value = New Decimal(New Integer() {90, 0, 0, 0})
            '
            'lblMappingAutoHide
            '
            Me.lblMappingAutoHide.AutoSize = True
            Me.lblMappingAutoHide.Location = New System.Drawing.Point(10, 140)
            Me.lblMappingAutoHide.Name = "lblMappingAutoHide"
            Me.lblMappingAutoHide.TabIndex = 6
            Me.lblMappingAutoHide.Text = "Auto-hide after (s)"
            '
            'nudMappingAutoHide
            '
            Me.nudMappingAutoHide.Location = New System.Drawing.Point(140, 138)
            Me.nudMappingAutoHide.Maximum = New Decimal(New Integer() {600, 0, 0, 0})
            Me.nudMappingAutoHide.Name = "nudMappingAutoHide"
            Me.nudMappingAutoHide.Size = New System.Drawing.Size(60, 23)
            Me.nudMappingAutoHide.TabIndex = 7
            Me.nudMappingAutoHide.Value = New Decimal(New Integer() {5, 0, 0, 0})
            '
            'grpHoldTimer
            '
            Me.grpHoldTimer.Controls.Add(Me.cbCenterResult)
            Me.grpHoldTimer.Controls.Add(Me.lblOverlayOpacity)
            Me.grpHoldTimer.Controls.Add(Me.nudOverlayOpacity)
            Me.grpHoldTimer.Controls.Add(Me.lblResultBackColor)
            Me.grpHoldTimer.Controls.Add(Me.btnResultBackColor)
            Me.grpHoldTimer.Controls.Add(Me.lblResultTextColor)
            Me.grpHoldTimer.Controls.Add(Me.btnResultTextColor)
            Me.grpHoldTimer.Location = New System.Drawing.Point(376, 192)
            Me.grpHoldTimer.Name = "grpHoldTimer"
            Me.grpHoldTimer.Size = New System.Drawing.Size(350, 150)
            Me.grpHoldTimer.TabIndex = 2
            Me.grpHoldTimer.Text = "Long-press timer (status bar progress off)"
            '
            'cbCenterResult
            '
            Me.cbCenterResult.AutoSize = True
            Me.cbCenterResult.Checked = True
            Me.cbCenterResult.CheckState = System.Windows.Forms.CheckState.Checked
            Me.cbCenterResult.Location = New System.Drawing.Point(10, 24)
            Me.cbCenterResult.Name = "cbCenterResult"
            Me.cbCenterResult.TabIndex = 0
            Me.cbCenterResult.Text = "Centre on the screen"
            Me.cbCenterResult.UseVisualStyleBackColor = True
            '
            'lblOverlayOpacity
            '
            Me.lblOverlayOpacity.AutoSize = True
            Me.lblOverlayOpacity.Location = New System.Drawing.Point(10, 54)
            Me.lblOverlayOpacity.Name = "lblOverlayOpacity"
            Me.lblOverlayOpacity.TabIndex = 1
            Me.lblOverlayOpacity.Text = "Opacity %"
            '
            'nudOverlayOpacity
            '
            Me.nudOverlayOpacity.Location = New System.Drawing.Point(140, 52)
            Me.nudOverlayOpacity.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
            Me.nudOverlayOpacity.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
            Me.nudOverlayOpacity.Name = "nudOverlayOpacity"
            Me.nudOverlayOpacity.Size = New System.Drawing.Size(60, 23)
            Me.nudOverlayOpacity.TabIndex = 2
            Me.nudOverlayOpacity.Value = New Decimal(New Integer() {40, 0, 0, 0})
            '
            'lblResultBackColor
            '
            Me.lblResultBackColor.AutoSize = True
            Me.lblResultBackColor.Location = New System.Drawing.Point(10, 84)
            Me.lblResultBackColor.Name = "lblResultBackColor"
            Me.lblResultBackColor.TabIndex = 3
            Me.lblResultBackColor.Text = "Background"
            '
            'btnResultBackColor
            '
            Me.btnResultBackColor.Location = New System.Drawing.Point(140, 80)
            Me.btnResultBackColor.Name = "btnResultBackColor"
            Me.btnResultBackColor.Size = New System.Drawing.Size(60, 24)
            Me.btnResultBackColor.TabIndex = 4
            Me.btnResultBackColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
            '
            'lblResultTextColor
            '
            Me.lblResultTextColor.AutoSize = True
            Me.lblResultTextColor.Location = New System.Drawing.Point(10, 114)
            Me.lblResultTextColor.Name = "lblResultTextColor"
            Me.lblResultTextColor.TabIndex = 5
            Me.lblResultTextColor.Text = "Text"
            '
            'btnResultTextColor
            '
            Me.btnResultTextColor.Location = New System.Drawing.Point(140, 110)
            Me.btnResultTextColor.Name = "btnResultTextColor"
            Me.btnResultTextColor.Size = New System.Drawing.Size(60, 24)
            Me.btnResultTextColor.TabIndex = 6
            Me.btnResultTextColor.BackColor = System.Drawing.Color.White
            '
            'btnSave
            '
            Me.btnSave.Location = New System.Drawing.Point(8, 486)
            Me.btnSave.Name = "btnSave"
            Me.btnSave.Size = New System.Drawing.Size(140, 28)
            Me.btnSave.TabIndex = 1
            Me.btnSave.Text = "Save settings"
            Me.btnSave.UseVisualStyleBackColor = True
            '
            'btnRestore
            '
            Me.btnRestore.Location = New System.Drawing.Point(154, 486)
            Me.btnRestore.Name = "btnRestore"
            Me.btnRestore.Size = New System.Drawing.Size(140, 28)
            Me.btnRestore.TabIndex = 2
            Me.btnRestore.Text = "Restore a backup..."
            Me.btnRestore.UseVisualStyleBackColor = True
            '
            'btnSaveDefaults
            '
            Me.btnSaveDefaults.Location = New System.Drawing.Point(300, 486)
            Me.btnSaveDefaults.Name = "btnSaveDefaults"
            Me.btnSaveDefaults.Size = New System.Drawing.Size(240, 28)
            Me.btnSaveDefaults.TabIndex = 3
            Me.btnSaveDefaults.Text = "Save current settings as defaults"
            Me.btnSaveDefaults.UseVisualStyleBackColor = True
            '
            'btnCheckUpdates
            '
            Me.btnCheckUpdates.Location = New System.Drawing.Point(546, 486)
            Me.btnCheckUpdates.Name = "btnCheckUpdates"
            Me.btnCheckUpdates.Size = New System.Drawing.Size(140, 28)
            Me.btnCheckUpdates.TabIndex = 4
            Me.btnCheckUpdates.Text = "Check for updates"
            Me.btnCheckUpdates.UseVisualStyleBackColor = True
            '
            'lblStatus
            '
            Me.lblStatus.Location = New System.Drawing.Point(8, 524)
            Me.lblStatus.Name = "lblStatus"
            Me.lblStatus.Size = New System.Drawing.Size(744, 18)
            Me.lblStatus.TabIndex = 5
            Me.lblStatus.Text = ""
            '
            'XBoxForm
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(760, 548)
            Me.Controls.Add(Me.tabMain)
            Me.Controls.Add(Me.btnSave)
            Me.Controls.Add(Me.btnRestore)
            Me.Controls.Add(Me.btnSaveDefaults)
            Me.Controls.Add(Me.btnCheckUpdates)
            Me.Controls.Add(Me.lblStatus)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
            Me.MaximizeBox = False
            Me.Name = "XBoxForm"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "XBox Controller Pro settings"
            Me.tabMain.ResumeLayout(False)
            Me.tabSticks.ResumeLayout(False)
            Me.tabSticks.PerformLayout()
            Me.tabButtons.ResumeLayout(False)
            Me.tabButtons.PerformLayout()
            Me.tabDpad.ResumeLayout(False)
            Me.tabDpad.PerformLayout()
            Me.tabDisplay.ResumeLayout(False)
            Me.tabDisplay.PerformLayout()
            Me.grpTrigger.ResumeLayout(False)
            Me.grpTrigger.PerformLayout()
            Me.grpJogStep.ResumeLayout(False)
            Me.grpJogStep.PerformLayout()
            Me.grpSpeed.ResumeLayout(False)
            Me.grpSpeed.PerformLayout()
            Me.grpStatusBar.ResumeLayout(False)
            Me.grpStatusBar.PerformLayout()
            Me.grpOverlay.ResumeLayout(False)
            Me.grpOverlay.PerformLayout()
            Me.grpHoldTimer.ResumeLayout(False)
            Me.grpHoldTimer.PerformLayout()
            CType(Me.nudLSX, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudLSY, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudRSX, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudRSY, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudLSX2, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudLSY2, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudRSX2, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudRSY2, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudMaxVelLSH, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudMaxVelLSV, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudMaxVelRSH, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudMaxVelRSV, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudSbTextSize, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudSbOpacity, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudMappingFontSize, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudMappingOpacity, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudMappingAutoHide, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudOverlayOpacity, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
        Friend WithEvents tabSticks As Windows.Forms.TabPage
        Friend WithEvents tabButtons As Windows.Forms.TabPage
        Friend WithEvents tabDpad As Windows.Forms.TabPage
        Friend WithEvents tabDisplay As Windows.Forms.TabPage
        Friend WithEvents cbEnableMain As Windows.Forms.CheckBox
        Friend WithEvents cbLeftStickEnab As Windows.Forms.CheckBox
        Friend WithEvents cbRightStickEnab As Windows.Forms.CheckBox
        Friend WithEvents lblLXStick As Windows.Forms.Label
        Friend WithEvents comboBoxLXStick As Windows.Forms.ComboBox
        Friend WithEvents lblLYStick As Windows.Forms.Label
        Friend WithEvents comboBoxLYStick As Windows.Forms.ComboBox
        Friend WithEvents lblRXStick As Windows.Forms.Label
        Friend WithEvents comboBoxRXStick As Windows.Forms.ComboBox
        Friend WithEvents lblRYStick As Windows.Forms.Label
        Friend WithEvents comboBoxRYStick As Windows.Forms.ComboBox
        Friend WithEvents grpTrigger As Windows.Forms.GroupBox
        Friend WithEvents rbDubTrigEnable As Windows.Forms.RadioButton
        Friend WithEvents rbSingTrigEnable As Windows.Forms.RadioButton
        Friend WithEvents rbVelTrigger As Windows.Forms.RadioButton
        Friend WithEvents cbJSTrigEnab As Windows.Forms.CheckBox
        Friend WithEvents grpJogStep As Windows.Forms.GroupBox
        Friend WithEvents rbJogStep1 As Windows.Forms.RadioButton
        Friend WithEvents jog1 As Windows.Forms.TextBox
        Friend WithEvents rbJogStep2 As Windows.Forms.RadioButton
        Friend WithEvents jog2 As Windows.Forms.TextBox
        Friend WithEvents rbJogStep3 As Windows.Forms.RadioButton
        Friend WithEvents jog3 As Windows.Forms.TextBox
        Friend WithEvents rbJogStep4 As Windows.Forms.RadioButton
        Friend WithEvents jog4 As Windows.Forms.TextBox
        Friend WithEvents grpSpeed As Windows.Forms.GroupBox
        Friend WithEvents lblSpeed1 As Windows.Forms.Label
        Friend WithEvents lblSpeed2 As Windows.Forms.Label
        Friend WithEvents lblSpeed3 As Windows.Forms.Label
        Friend WithEvents lblSpeed4 As Windows.Forms.Label
        Friend WithEvents rbLSGrp1 As Windows.Forms.RadioButton
        Friend WithEvents nudLSX As Windows.Forms.NumericUpDown
        Friend WithEvents nudLSY As Windows.Forms.NumericUpDown
        Friend WithEvents nudRSX As Windows.Forms.NumericUpDown
        Friend WithEvents nudRSY As Windows.Forms.NumericUpDown
        Friend WithEvents rbLSGrp2 As Windows.Forms.RadioButton
        Friend WithEvents nudLSX2 As Windows.Forms.NumericUpDown
        Friend WithEvents nudLSY2 As Windows.Forms.NumericUpDown
        Friend WithEvents nudRSX2 As Windows.Forms.NumericUpDown
        Friend WithEvents nudRSY2 As Windows.Forms.NumericUpDown
        Friend WithEvents lblSpeedInUse As Windows.Forms.Label
        Friend WithEvents nudMaxVelLSH As Windows.Forms.NumericUpDown
        Friend WithEvents nudMaxVelLSV As Windows.Forms.NumericUpDown
        Friend WithEvents nudMaxVelRSH As Windows.Forms.NumericUpDown
        Friend WithEvents nudMaxVelRSV As Windows.Forms.NumericUpDown
        Friend WithEvents cbLSMaxVel As Windows.Forms.CheckBox
        Friend WithEvents cbRSMaxVel As Windows.Forms.CheckBox
        Friend WithEvents lblCatalog As Windows.Forms.Label
        Friend WithEvents lbltabButtonsPress As Windows.Forms.Label
        Friend WithEvents lbltabButtonsTap As Windows.Forms.Label
        Friend WithEvents lbltabButtonsHold As Windows.Forms.Label
        Friend WithEvents lblRowA As Windows.Forms.Label
        Friend WithEvents CmbBox_APress As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_ARelease As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_ALongRelease As Windows.Forms.ComboBox
        Friend WithEvents lblRowB As Windows.Forms.Label
        Friend WithEvents CmbBox_BPress As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_BRelease As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_BLongRelease As Windows.Forms.ComboBox
        Friend WithEvents lblRowX As Windows.Forms.Label
        Friend WithEvents CmbBox_XPress As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_XRelease As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_XLongRelease As Windows.Forms.ComboBox
        Friend WithEvents lblRowY As Windows.Forms.Label
        Friend WithEvents CmbBox_YPress As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_YRelease As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_YLongRelease As Windows.Forms.ComboBox
        Friend WithEvents lblRowLSClick As Windows.Forms.Label
        Friend WithEvents CmbBox_LSClickPress As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_LSClickRelease As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_LSClickLongRelease As Windows.Forms.ComboBox
        Friend WithEvents lblRowRSClick As Windows.Forms.Label
        Friend WithEvents CmbBox_RSClickPress As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_RSClickRelease As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_RSClickLongRelease As Windows.Forms.ComboBox
        Friend WithEvents lblRowStart As Windows.Forms.Label
        Friend WithEvents CmbBox_StartPress As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_StartRelease As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_StartLongRelease As Windows.Forms.ComboBox
        Friend WithEvents cbCustomDpad As Windows.Forms.CheckBox
        Friend WithEvents lblUDDpad As Windows.Forms.Label
        Friend WithEvents comboUDDpad As Windows.Forms.ComboBox
        Friend WithEvents lblLRDpad As Windows.Forms.Label
        Friend WithEvents comboLRDpad As Windows.Forms.ComboBox
        Friend WithEvents lblLRShoulder As Windows.Forms.Label
        Friend WithEvents comboLRShoulder As Windows.Forms.ComboBox
        Friend WithEvents lbltabDpadPress As Windows.Forms.Label
        Friend WithEvents lbltabDpadTap As Windows.Forms.Label
        Friend WithEvents lbltabDpadHold As Windows.Forms.Label
        Friend WithEvents lblRowDUp As Windows.Forms.Label
        Friend WithEvents CmbBox_DUpPress As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_DUpRelease As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_DUpHold As Windows.Forms.ComboBox
        Friend WithEvents lblRowDDn As Windows.Forms.Label
        Friend WithEvents CmbBox_DDnPress As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_DDnRelease As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_DDnHold As Windows.Forms.ComboBox
        Friend WithEvents lblRowDL As Windows.Forms.Label
        Friend WithEvents CmbBox_DLPress As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_DLRelease As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_DLHold As Windows.Forms.ComboBox
        Friend WithEvents lblRowDR As Windows.Forms.Label
        Friend WithEvents CmbBox_DRPress As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_DRRelease As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_DRHold As Windows.Forms.ComboBox
        Friend WithEvents lblRowLS As Windows.Forms.Label
        Friend WithEvents CmbBox_LSPress As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_LSRelease As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_LSHold As Windows.Forms.ComboBox
        Friend WithEvents lblRowRS As Windows.Forms.Label
        Friend WithEvents CmbBox_RSPress As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_RSRelease As Windows.Forms.ComboBox
        Friend WithEvents CmbBox_RSHold As Windows.Forms.ComboBox
        Friend WithEvents grpStatusBar As Windows.Forms.GroupBox
        Friend WithEvents cbSbName As Windows.Forms.CheckBox
        Friend WithEvents cbSbAlarm As Windows.Forms.CheckBox
        Friend WithEvents cbSbMode As Windows.Forms.CheckBox
        Friend WithEvents cbSbStep As Windows.Forms.CheckBox
        Friend WithEvents cbSbSpeed As Windows.Forms.CheckBox
        Friend WithEvents cbSbSticks As Windows.Forms.CheckBox
        Friend WithEvents cbSbPad As Windows.Forms.CheckBox
        Friend WithEvents cbSbBlocked As Windows.Forms.CheckBox
        Friend WithEvents cbSbHold As Windows.Forms.CheckBox
        Friend WithEvents cbSbFit As Windows.Forms.CheckBox
        Friend WithEvents cbSbColour As Windows.Forms.CheckBox
        Friend WithEvents cbSbClickThrough As Windows.Forms.CheckBox
        Friend WithEvents lblSbEdge As Windows.Forms.Label
        Friend WithEvents cboSbEdge As Windows.Forms.ComboBox
        Friend WithEvents lblSbTextSize As Windows.Forms.Label
        Friend WithEvents nudSbTextSize As Windows.Forms.NumericUpDown
        Friend WithEvents lblSbOpacity As Windows.Forms.Label
        Friend WithEvents nudSbOpacity As Windows.Forms.NumericUpDown
        Friend WithEvents grpOverlay As Windows.Forms.GroupBox
        Friend WithEvents cbMappingDiagram As Windows.Forms.CheckBox
        Friend WithEvents cbMappingClickThrough As Windows.Forms.CheckBox
        Friend WithEvents lblMappingFontSize As Windows.Forms.Label
        Friend WithEvents nudMappingFontSize As Windows.Forms.NumericUpDown
        Friend WithEvents lblMappingOpacity As Windows.Forms.Label
        Friend WithEvents nudMappingOpacity As Windows.Forms.NumericUpDown
        Friend WithEvents lblMappingAutoHide As Windows.Forms.Label
        Friend WithEvents nudMappingAutoHide As Windows.Forms.NumericUpDown
        Friend WithEvents grpHoldTimer As Windows.Forms.GroupBox
        Friend WithEvents cbCenterResult As Windows.Forms.CheckBox
        Friend WithEvents lblOverlayOpacity As Windows.Forms.Label
        Friend WithEvents nudOverlayOpacity As Windows.Forms.NumericUpDown
        Friend WithEvents lblResultBackColor As Windows.Forms.Label
        Friend WithEvents btnResultBackColor As Windows.Forms.Button
        Friend WithEvents lblResultTextColor As Windows.Forms.Label
        Friend WithEvents btnResultTextColor As Windows.Forms.Button
        Friend WithEvents tabMain As Windows.Forms.TabControl
        Friend WithEvents btnSave As Windows.Forms.Button
        Friend WithEvents btnRestore As Windows.Forms.Button
        Friend WithEvents btnSaveDefaults As Windows.Forms.Button
        Friend WithEvents btnCheckUpdates As Windows.Forms.Button
        Friend WithEvents lblStatus As Windows.Forms.Label
        Friend WithEvents ttActions As Windows.Forms.ToolTip
    End Class
End Namespace
