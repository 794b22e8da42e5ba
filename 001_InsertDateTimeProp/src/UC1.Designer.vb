<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UC1
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.frmInvoking = New System.Windows.Forms.GroupBox()
        Me.cmdChooseHotkeys = New C1.Win.C1Input.C1Button()
        Me.chkEnableInspectorButton = New System.Windows.Forms.CheckBox()
        Me.chkEnableHotkey = New System.Windows.Forms.CheckBox()
        Me.lblHotkey = New System.Windows.Forms.Label()
        Me.frmWhatToInsert = New System.Windows.Forms.GroupBox()
        Me.cboTimeFormat = New System.Windows.Forms.ComboBox()
        Me.cboDateFormat = New System.Windows.Forms.ComboBox()
        Me.txtTextFormat = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.frmWhereToInsert = New System.Windows.Forms.GroupBox()
        Me.txtBeforeCrLfPairs = New System.Windows.Forms.TextBox()
        Me.txtAfterCrLfPairs = New System.Windows.Forms.TextBox()
        Me.optLocationBottom = New System.Windows.Forms.RadioButton()
        Me.optLocationTop = New System.Windows.Forms.RadioButton()
        Me.optLocationWherever = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.frmInvoking.SuspendLayout()
        Me.frmWhatToInsert.SuspendLayout()
        Me.frmWhereToInsert.SuspendLayout()
        Me.SuspendLayout()
        '
        'frmInvoking
        '
        Me.frmInvoking.AutoSize = True
        Me.frmInvoking.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.frmInvoking.Controls.Add(Me.cmdChooseHotkeys)
        Me.frmInvoking.Controls.Add(Me.chkEnableInspectorButton)
        Me.frmInvoking.Controls.Add(Me.chkEnableHotkey)
        Me.frmInvoking.Controls.Add(Me.lblHotkey)
        Me.frmInvoking.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmInvoking.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmInvoking.Location = New System.Drawing.Point(8, 19)
        Me.frmInvoking.Name = "frmInvoking"
        Me.frmInvoking.Padding = New System.Windows.Forms.Padding(0)
        Me.frmInvoking.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmInvoking.Size = New System.Drawing.Size(461, 73)
        Me.frmInvoking.TabIndex = 13
        Me.frmInvoking.TabStop = False
        Me.frmInvoking.Text = "Invoking Date/Time Insertion"
        '
        'cmdChooseHotkeys
        '
        Me.cmdChooseHotkeys.AutoSize = True
        Me.cmdChooseHotkeys.Image = Global.InsertDateTimeProp.My.Resources.Resources.InsertDateTime
        Me.cmdChooseHotkeys.Location = New System.Drawing.Point(260, 15)
        Me.cmdChooseHotkeys.Name = "cmdChooseHotkeys"
        Me.cmdChooseHotkeys.Size = New System.Drawing.Size(148, 26)
        Me.cmdChooseHotkeys.TabIndex = 4
        Me.cmdChooseHotkeys.Text = "Choose Hotkeys..."
        Me.cmdChooseHotkeys.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdChooseHotkeys.UseVisualStyleBackColor = True
        Me.cmdChooseHotkeys.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'chkEnableInspectorButton
        '
        Me.chkEnableInspectorButton.AutoSize = True
        Me.chkEnableInspectorButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.chkEnableInspectorButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEnableInspectorButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnableInspectorButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEnableInspectorButton.Location = New System.Drawing.Point(14, 40)
        Me.chkEnableInspectorButton.Name = "chkEnableInspectorButton"
        Me.chkEnableInspectorButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEnableInspectorButton.Size = New System.Drawing.Size(187, 17)
        Me.chkEnableInspectorButton.TabIndex = 6
        Me.chkEnableInspectorButton.Text = "Show Button in Inspector Window"
        Me.chkEnableInspectorButton.UseVisualStyleBackColor = False
        '
        'chkEnableHotkey
        '
        Me.chkEnableHotkey.AutoSize = True
        Me.chkEnableHotkey.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.chkEnableHotkey.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEnableHotkey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnableHotkey.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEnableHotkey.Location = New System.Drawing.Point(14, 18)
        Me.chkEnableHotkey.Name = "chkEnableHotkey"
        Me.chkEnableHotkey.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEnableHotkey.Size = New System.Drawing.Size(99, 17)
        Me.chkEnableHotkey.TabIndex = 3
        Me.chkEnableHotkey.Text = "Enable Hotkey:"
        Me.chkEnableHotkey.UseVisualStyleBackColor = False
        '
        'lblHotkey
        '
        Me.lblHotkey.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblHotkey.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHotkey.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHotkey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHotkey.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHotkey.Location = New System.Drawing.Point(126, 19)
        Me.lblHotkey.Name = "lblHotkey"
        Me.lblHotkey.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHotkey.Size = New System.Drawing.Size(95, 17)
        Me.lblHotkey.TabIndex = 5
        Me.lblHotkey.Text = "Ctrl+Shft+Alt+F7"
        Me.lblHotkey.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmWhatToInsert
        '
        Me.frmWhatToInsert.AutoSize = True
        Me.frmWhatToInsert.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.frmWhatToInsert.Controls.Add(Me.cboTimeFormat)
        Me.frmWhatToInsert.Controls.Add(Me.cboDateFormat)
        Me.frmWhatToInsert.Controls.Add(Me.txtTextFormat)
        Me.frmWhatToInsert.Controls.Add(Me.Label9)
        Me.frmWhatToInsert.Controls.Add(Me.Label8)
        Me.frmWhatToInsert.Controls.Add(Me.Label2)
        Me.frmWhatToInsert.Controls.Add(Me.Label1)
        Me.frmWhatToInsert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmWhatToInsert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmWhatToInsert.Location = New System.Drawing.Point(8, 94)
        Me.frmWhatToInsert.Name = "frmWhatToInsert"
        Me.frmWhatToInsert.Padding = New System.Windows.Forms.Padding(0)
        Me.frmWhatToInsert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmWhatToInsert.Size = New System.Drawing.Size(461, 106)
        Me.frmWhatToInsert.TabIndex = 14
        Me.frmWhatToInsert.TabStop = False
        Me.frmWhatToInsert.Text = "What to Insert"
        '
        'cboTimeFormat
        '
        Me.cboTimeFormat.BackColor = System.Drawing.SystemColors.Window
        Me.cboTimeFormat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboTimeFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTimeFormat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboTimeFormat.Location = New System.Drawing.Point(272, 69)
        Me.cboTimeFormat.Name = "cboTimeFormat"
        Me.cboTimeFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTimeFormat.Size = New System.Drawing.Size(107, 21)
        Me.cboTimeFormat.TabIndex = 28
        Me.cboTimeFormat.Text = "cboTimeFormat"
        '
        'cboDateFormat
        '
        Me.cboDateFormat.BackColor = System.Drawing.SystemColors.Window
        Me.cboDateFormat.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDateFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDateFormat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDateFormat.Location = New System.Drawing.Point(85, 69)
        Me.cboDateFormat.Name = "cboDateFormat"
        Me.cboDateFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDateFormat.Size = New System.Drawing.Size(107, 21)
        Me.cboDateFormat.TabIndex = 27
        Me.cboDateFormat.Text = "cboDateFormat"
        '
        'txtTextFormat
        '
        Me.txtTextFormat.AcceptsReturn = True
        Me.txtTextFormat.BackColor = System.Drawing.SystemColors.Window
        Me.txtTextFormat.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTextFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTextFormat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTextFormat.Location = New System.Drawing.Point(8, 37)
        Me.txtTextFormat.MaxLength = 0
        Me.txtTextFormat.Name = "txtTextFormat"
        Me.txtTextFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTextFormat.Size = New System.Drawing.Size(432, 20)
        Me.txtTextFormat.TabIndex = 26
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(193, 73)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(68, 13)
        Me.Label9.TabIndex = 32
        Me.Label9.Text = "Time Format:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(8, 72)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(68, 13)
        Me.Label8.TabIndex = 31
        Me.Label8.Text = "Date Format:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(157, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(277, 13)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "(<Date>, <Time> and <Author> tags replaced at insertion)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(7, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(101, 13)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Text to be inserted: "
        '
        'frmWhereToInsert
        '
        Me.frmWhereToInsert.AutoSize = True
        Me.frmWhereToInsert.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.frmWhereToInsert.Controls.Add(Me.txtBeforeCrLfPairs)
        Me.frmWhereToInsert.Controls.Add(Me.txtAfterCrLfPairs)
        Me.frmWhereToInsert.Controls.Add(Me.optLocationBottom)
        Me.frmWhereToInsert.Controls.Add(Me.optLocationTop)
        Me.frmWhereToInsert.Controls.Add(Me.optLocationWherever)
        Me.frmWhereToInsert.Controls.Add(Me.Label3)
        Me.frmWhereToInsert.Controls.Add(Me.Label4)
        Me.frmWhereToInsert.Controls.Add(Me.Label5)
        Me.frmWhereToInsert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmWhereToInsert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmWhereToInsert.Location = New System.Drawing.Point(8, 201)
        Me.frmWhereToInsert.Name = "frmWhereToInsert"
        Me.frmWhereToInsert.Padding = New System.Windows.Forms.Padding(0)
        Me.frmWhereToInsert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmWhereToInsert.Size = New System.Drawing.Size(461, 116)
        Me.frmWhereToInsert.TabIndex = 15
        Me.frmWhereToInsert.TabStop = False
        Me.frmWhereToInsert.Text = "Where to Insert"
        '
        'txtBeforeCrLfPairs
        '
        Me.txtBeforeCrLfPairs.AcceptsReturn = True
        Me.txtBeforeCrLfPairs.BackColor = System.Drawing.SystemColors.Window
        Me.txtBeforeCrLfPairs.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBeforeCrLfPairs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBeforeCrLfPairs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBeforeCrLfPairs.Location = New System.Drawing.Point(59, 80)
        Me.txtBeforeCrLfPairs.MaxLength = 0
        Me.txtBeforeCrLfPairs.Name = "txtBeforeCrLfPairs"
        Me.txtBeforeCrLfPairs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBeforeCrLfPairs.Size = New System.Drawing.Size(21, 20)
        Me.txtBeforeCrLfPairs.TabIndex = 23
        Me.txtBeforeCrLfPairs.Text = "0"
        '
        'txtAfterCrLfPairs
        '
        Me.txtAfterCrLfPairs.AcceptsReturn = True
        Me.txtAfterCrLfPairs.BackColor = System.Drawing.SystemColors.Window
        Me.txtAfterCrLfPairs.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAfterCrLfPairs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAfterCrLfPairs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAfterCrLfPairs.Location = New System.Drawing.Point(203, 80)
        Me.txtAfterCrLfPairs.MaxLength = 0
        Me.txtAfterCrLfPairs.Name = "txtAfterCrLfPairs"
        Me.txtAfterCrLfPairs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAfterCrLfPairs.Size = New System.Drawing.Size(20, 20)
        Me.txtAfterCrLfPairs.TabIndex = 24
        Me.txtAfterCrLfPairs.Text = "0"
        '
        'optLocationBottom
        '
        Me.optLocationBottom.AutoSize = True
        Me.optLocationBottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.optLocationBottom.Cursor = System.Windows.Forms.Cursors.Default
        Me.optLocationBottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLocationBottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLocationBottom.Location = New System.Drawing.Point(15, 57)
        Me.optLocationBottom.Name = "optLocationBottom"
        Me.optLocationBottom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optLocationBottom.Size = New System.Drawing.Size(151, 17)
        Me.optLocationBottom.TabIndex = 22
        Me.optLocationBottom.TabStop = True
        Me.optLocationBottom.Text = "Always insert at the bottom"
        Me.optLocationBottom.UseVisualStyleBackColor = False
        '
        'optLocationTop
        '
        Me.optLocationTop.AutoSize = True
        Me.optLocationTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.optLocationTop.Cursor = System.Windows.Forms.Cursors.Default
        Me.optLocationTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLocationTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLocationTop.Location = New System.Drawing.Point(16, 37)
        Me.optLocationTop.Name = "optLocationTop"
        Me.optLocationTop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optLocationTop.Size = New System.Drawing.Size(137, 17)
        Me.optLocationTop.TabIndex = 21
        Me.optLocationTop.TabStop = True
        Me.optLocationTop.Text = "Always insert at the top "
        Me.optLocationTop.UseVisualStyleBackColor = False
        '
        'optLocationWherever
        '
        Me.optLocationWherever.AutoSize = True
        Me.optLocationWherever.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.optLocationWherever.Cursor = System.Windows.Forms.Cursors.Default
        Me.optLocationWherever.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLocationWherever.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLocationWherever.Location = New System.Drawing.Point(15, 17)
        Me.optLocationWherever.Name = "optLocationWherever"
        Me.optLocationWherever.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optLocationWherever.Size = New System.Drawing.Size(196, 17)
        Me.optLocationWherever.TabIndex = 25
        Me.optLocationWherever.TabStop = True
        Me.optLocationWherever.Text = "Insert wherever the cursor is located"
        Me.optLocationWherever.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(83, 83)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(116, 13)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "blank lines before, and "
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(16, 83)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(33, 13)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Insert"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(227, 83)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(174, 13)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "blank lines after date/time insertion."
        '
        'UC1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Controls.Add(Me.frmInvoking)
        Me.Controls.Add(Me.frmWhatToInsert)
        Me.Controls.Add(Me.frmWhereToInsert)
        Me.Name = "UC1"
        Me.Size = New System.Drawing.Size(480, 375)
        Me.frmInvoking.ResumeLayout(False)
        Me.frmInvoking.PerformLayout()
        Me.frmWhatToInsert.ResumeLayout(False)
        Me.frmWhatToInsert.PerformLayout()
        Me.frmWhereToInsert.ResumeLayout(False)
        Me.frmWhereToInsert.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents frmInvoking As System.Windows.Forms.GroupBox
    Friend WithEvents frmWhatToInsert As System.Windows.Forms.GroupBox
    Friend WithEvents frmWhereToInsert As System.Windows.Forms.GroupBox
    Friend WithEvents cmdChooseHotkeys As C1.Win.C1Input.C1Button
    Friend WithEvents chkEnableInspectorButton As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnableHotkey As System.Windows.Forms.CheckBox
    Friend WithEvents lblHotkey As System.Windows.Forms.Label
    Friend WithEvents cboTimeFormat As System.Windows.Forms.ComboBox
    Friend WithEvents cboDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents txtTextFormat As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtBeforeCrLfPairs As System.Windows.Forms.TextBox
    Friend WithEvents txtAfterCrLfPairs As System.Windows.Forms.TextBox
    Friend WithEvents optLocationBottom As System.Windows.Forms.RadioButton
    Friend WithEvents optLocationTop As System.Windows.Forms.RadioButton
    Friend WithEvents optLocationWherever As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label

End Class
