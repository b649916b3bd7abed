Namespace CavplusENTERPRISE
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CavplusImport
    Inherits C1.Win.Ribbon.C1RibbonForm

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
        Me.components = New System.ComponentModel.Container()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.C1SplitContainer2 = New C1.Win.C1SplitContainer.C1SplitContainer()
        Me.C1SplitterPanel1 = New C1.Win.C1SplitContainer.C1SplitterPanel()
        Me.TableDestinationCombo = New System.Windows.Forms.ComboBox()
        Me.C1SuperLabel1 = New C1.Win.C1SuperTooltip.C1SuperLabel()
        Me.C1SplitterPanel2 = New C1.Win.C1SplitContainer.C1SplitterPanel()
        Me.FieldSeparatorCombo = New System.Windows.Forms.ComboBox()
        Me.InputFileCombo = New System.Windows.Forms.ComboBox()
        Me.DataSourceTypeCombo = New System.Windows.Forms.ComboBox()
        Me.FileButton = New System.Windows.Forms.Button()
        Me.C1SuperLabel4 = New C1.Win.C1SuperTooltip.C1SuperLabel()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.C1SuperLabel3 = New C1.Win.C1SuperTooltip.C1SuperLabel()
        Me.C1SuperLabel2 = New C1.Win.C1SuperTooltip.C1SuperLabel()
        Me.C1SplitterPanel3 = New C1.Win.C1SplitContainer.C1SplitterPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.ImportButton = New System.Windows.Forms.Button()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1SplitContainer2.SuspendLayout()
        Me.C1SplitterPanel1.SuspendLayout()
        Me.C1SplitterPanel2.SuspendLayout()
        Me.C1SplitterPanel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'C1SplitContainer2
        '
        Me.C1SplitContainer2.AutoSizeElement = C1.Framework.AutoSizeElement.Both
        Me.C1SplitContainer2.BackColor = System.Drawing.Color.White
        Me.C1SplitContainer2.CollapsingAreaColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.C1SplitContainer2.FixedLineColor = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.C1SplitContainer2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1SplitContainer2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.C1SplitContainer2.Location = New System.Drawing.Point(12, 12)
        Me.C1SplitContainer2.Name = "C1SplitContainer2"
        Me.C1SplitContainer2.Panels.Add(Me.C1SplitterPanel1)
        Me.C1SplitContainer2.Panels.Add(Me.C1SplitterPanel2)
        Me.C1SplitContainer2.Panels.Add(Me.C1SplitterPanel3)
        Me.C1SplitContainer2.Size = New System.Drawing.Size(419, 287)
        Me.C1SplitContainer2.SplitterColor = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.C1SplitContainer2.TabIndex = 11
        Me.C1SplitContainer2.ToolTipGradient = CType(3, C1.Win.C1SplitContainer.ToolTipGradient)
        Me.C1SplitContainer2.UseParentVisualStyle = False
        '
        'C1SplitterPanel1
        '
        Me.C1SplitterPanel1.Controls.Add(Me.TableDestinationCombo)
        Me.C1SplitterPanel1.Controls.Add(Me.C1SuperLabel1)
        Me.C1SplitterPanel1.Height = 61
        Me.C1SplitterPanel1.Location = New System.Drawing.Point(0, 21)
        Me.C1SplitterPanel1.MinHeight = 20
        Me.C1SplitterPanel1.Name = "C1SplitterPanel1"
        Me.C1SplitterPanel1.Resizable = False
        Me.C1SplitterPanel1.Size = New System.Drawing.Size(419, 40)
        Me.C1SplitterPanel1.SizeRatio = 21.201R
        Me.C1SplitterPanel1.TabIndex = 12
        Me.C1SplitterPanel1.Text = "Table destination"
        '
        'TableDestinationCombo
        '
        Me.TableDestinationCombo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TableDestinationCombo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TableDestinationCombo.FormattingEnabled = True
        Me.TableDestinationCombo.Location = New System.Drawing.Point(56, 7)
        Me.TableDestinationCombo.Name = "TableDestinationCombo"
        Me.TableDestinationCombo.Size = New System.Drawing.Size(353, 21)
        Me.TableDestinationCombo.TabIndex = 2
        '
        'C1SuperLabel1
        '
        Me.C1SuperLabel1.AutoSize = True
        Me.C1SuperLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1SuperLabel1.Location = New System.Drawing.Point(10, 10)
        Me.C1SuperLabel1.Margin = New System.Windows.Forms.Padding(10)
        Me.C1SuperLabel1.Name = "C1SuperLabel1"
        Me.C1SuperLabel1.Size = New System.Drawing.Size(33, 19)
        Me.C1SuperLabel1.TabIndex = 0
        Me.C1SuperLabel1.Text = "Table"
        Me.C1SuperLabel1.UseMnemonic = True
        '
        'C1SplitterPanel2
        '
        Me.C1SplitterPanel2.Controls.Add(Me.FieldSeparatorCombo)
        Me.C1SplitterPanel2.Controls.Add(Me.InputFileCombo)
        Me.C1SplitterPanel2.Controls.Add(Me.DataSourceTypeCombo)
        Me.C1SplitterPanel2.Controls.Add(Me.FileButton)
        Me.C1SplitterPanel2.Controls.Add(Me.C1SuperLabel4)
        Me.C1SplitterPanel2.Controls.Add(Me.CheckBox2)
        Me.C1SplitterPanel2.Controls.Add(Me.CheckBox1)
        Me.C1SplitterPanel2.Controls.Add(Me.C1SuperLabel3)
        Me.C1SplitterPanel2.Controls.Add(Me.C1SuperLabel2)
        Me.C1SplitterPanel2.Height = 184
        Me.C1SplitterPanel2.Location = New System.Drawing.Point(0, 83)
        Me.C1SplitterPanel2.MinHeight = 20
        Me.C1SplitterPanel2.Name = "C1SplitterPanel2"
        Me.C1SplitterPanel2.Resizable = False
        Me.C1SplitterPanel2.Size = New System.Drawing.Size(419, 163)
        Me.C1SplitterPanel2.SizeRatio = 82.192R
        Me.C1SplitterPanel2.TabIndex = 13
        Me.C1SplitterPanel2.Text = "Data Source Import"
        '
        'FieldSeparatorCombo
        '
        Me.FieldSeparatorCombo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FieldSeparatorCombo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FieldSeparatorCombo.FormattingEnabled = True
        Me.FieldSeparatorCombo.Location = New System.Drawing.Point(206, 127)
        Me.FieldSeparatorCombo.Name = "FieldSeparatorCombo"
        Me.FieldSeparatorCombo.Size = New System.Drawing.Size(203, 21)
        Me.FieldSeparatorCombo.TabIndex = 5
        '
        'InputFileCombo
        '
        Me.InputFileCombo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InputFileCombo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.InputFileCombo.FormattingEnabled = True
        Me.InputFileCombo.Location = New System.Drawing.Point(65, 42)
        Me.InputFileCombo.Name = "InputFileCombo"
        Me.InputFileCombo.Size = New System.Drawing.Size(298, 21)
        Me.InputFileCombo.TabIndex = 4
        '
        'DataSourceTypeCombo
        '
        Me.DataSourceTypeCombo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataSourceTypeCombo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.DataSourceTypeCombo.FormattingEnabled = True
        Me.DataSourceTypeCombo.Location = New System.Drawing.Point(116, 7)
        Me.DataSourceTypeCombo.Name = "DataSourceTypeCombo"
        Me.DataSourceTypeCombo.Size = New System.Drawing.Size(293, 21)
        Me.DataSourceTypeCombo.TabIndex = 3
        '
        'FileButton
        '
        Me.FileButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileButton.Location = New System.Drawing.Point(368, 41)
        Me.FileButton.Name = "FileButton"
        Me.FileButton.Size = New System.Drawing.Size(41, 23)
        Me.FileButton.TabIndex = 8
        Me.FileButton.Text = "New"
        Me.FileButton.UseVisualStyleBackColor = True
        '
        'C1SuperLabel4
        '
        Me.C1SuperLabel4.AutoSize = True
        Me.C1SuperLabel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1SuperLabel4.Location = New System.Drawing.Point(123, 130)
        Me.C1SuperLabel4.Name = "C1SuperLabel4"
        Me.C1SuperLabel4.Size = New System.Drawing.Size(77, 19)
        Me.C1SuperLabel4.TabIndex = 8
        Me.C1SuperLabel4.Text = "Field Separator"
        Me.C1SuperLabel4.UseMnemonic = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox2.Location = New System.Drawing.Point(123, 100)
        Me.CheckBox2.Margin = New System.Windows.Forms.Padding(10)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(217, 17)
        Me.CheckBox2.TabIndex = 7
        Me.CheckBox2.Text = "First line rappresents CSV column names"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox1.Location = New System.Drawing.Point(123, 78)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(10)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(121, 17)
        Me.CheckBox1.TabIndex = 6
        Me.CheckBox1.Text = "Exit with import Error"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'C1SuperLabel3
        '
        Me.C1SuperLabel3.AutoSize = True
        Me.C1SuperLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1SuperLabel3.Location = New System.Drawing.Point(10, 44)
        Me.C1SuperLabel3.Name = "C1SuperLabel3"
        Me.C1SuperLabel3.Size = New System.Drawing.Size(49, 19)
        Me.C1SuperLabel3.TabIndex = 4
        Me.C1SuperLabel3.Text = "Input File"
        Me.C1SuperLabel3.UseMnemonic = True
        '
        'C1SuperLabel2
        '
        Me.C1SuperLabel2.AutoSize = True
        Me.C1SuperLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1SuperLabel2.Location = New System.Drawing.Point(10, 10)
        Me.C1SuperLabel2.Margin = New System.Windows.Forms.Padding(10)
        Me.C1SuperLabel2.Name = "C1SuperLabel2"
        Me.C1SuperLabel2.Size = New System.Drawing.Size(93, 19)
        Me.C1SuperLabel2.TabIndex = 2
        Me.C1SuperLabel2.Text = "Data Source Type"
        Me.C1SuperLabel2.UseMnemonic = True
        '
        'C1SplitterPanel3
        '
        Me.C1SplitterPanel3.Controls.Add(Me.Label1)
        Me.C1SplitterPanel3.Controls.Add(Me.ProgressBar1)
        Me.C1SplitterPanel3.Controls.Add(Me.CancelBtn)
        Me.C1SplitterPanel3.Controls.Add(Me.ImportButton)
        Me.C1SplitterPanel3.Height = 40
        Me.C1SplitterPanel3.Location = New System.Drawing.Point(0, 247)
        Me.C1SplitterPanel3.MinHeight = 20
        Me.C1SplitterPanel3.Name = "C1SplitterPanel3"
        Me.C1SplitterPanel3.Resizable = False
        Me.C1SplitterPanel3.Size = New System.Drawing.Size(419, 40)
        Me.C1SplitterPanel3.TabIndex = 14
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(7, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Record: n / N"
        Me.Label1.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(116, 16)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(117, 21)
        Me.ProgressBar1.TabIndex = 10
        Me.ProgressBar1.Visible = False
        '
        'CancelBtn
        '
        Me.CancelBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelBtn.Location = New System.Drawing.Point(239, 15)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(82, 23)
        Me.CancelBtn.TabIndex = 0
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'ImportButton
        '
        Me.ImportButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImportButton.Location = New System.Drawing.Point(327, 15)
        Me.ImportButton.Name = "ImportButton"
        Me.ImportButton.Size = New System.Drawing.Size(82, 23)
        Me.ImportButton.TabIndex = 1
        Me.ImportButton.Text = "Import"
        Me.ImportButton.UseVisualStyleBackColor = True
        '
        'CavplusImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(441, 311)
        Me.Controls.Add(Me.C1SplitContainer2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CavplusImport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import data"
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1SplitContainer2.ResumeLayout(False)
        Me.C1SplitterPanel1.ResumeLayout(False)
        Me.C1SplitterPanel1.PerformLayout()
        Me.C1SplitterPanel2.ResumeLayout(False)
        Me.C1SplitterPanel2.PerformLayout()
        Me.C1SplitterPanel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents C1SplitContainer2 As C1.Win.C1SplitContainer.C1SplitContainer
    Friend WithEvents C1SplitterPanel1 As C1.Win.C1SplitContainer.C1SplitterPanel
    Friend WithEvents C1SuperLabel1 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents C1SplitterPanel2 As C1.Win.C1SplitContainer.C1SplitterPanel
    Friend WithEvents C1SuperLabel3 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents C1SuperLabel2 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents C1SplitterPanel3 As C1.Win.C1SplitContainer.C1SplitterPanel
    Friend WithEvents C1SuperLabel4 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents ImportButton As System.Windows.Forms.Button
    Friend WithEvents FileButton As System.Windows.Forms.Button
    Friend WithEvents TableDestinationCombo As System.Windows.Forms.ComboBox
    Friend WithEvents InputFileCombo As System.Windows.Forms.ComboBox
    Friend WithEvents DataSourceTypeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents FieldSeparatorCombo As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
End Class
End Namespace
