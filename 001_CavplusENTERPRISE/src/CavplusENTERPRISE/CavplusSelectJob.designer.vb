Namespace CavplusENTERPRISE
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CavplusSelectJob
    Inherits C1.Win.Ribbon.C1RibbonForm

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CavplusSelectJob))
        Me.C1List1 = New C1.Win.C1List.C1List()
        Me.OpenJob = New System.Windows.Forms.Button()
        Me.NewJob = New System.Windows.Forms.Button()
        Me.NewSolvanexName = New System.Windows.Forms.TextBox()
        Me.NewSolvanexNameLabel = New System.Windows.Forms.Label()
        Me.NewClientNameLabel = New System.Windows.Forms.Label()
        Me.NewClientName = New System.Windows.Forms.TextBox()
        Me.NewPlantDescriptionLabel = New System.Windows.Forms.Label()
        Me.NewPlantDescription = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SearchBox = New System.Windows.Forms.TextBox()
        CType(Me.C1List1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C1List1
        '
        Me.C1List1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1List1.Caption = "Cavplus Enterprise Job"
        Me.C1List1.CellTips = C1.Win.C1List.CellTipEnum.Floating
        Me.C1List1.DataMode = C1.Win.C1List.DataModeEnum.AddItem
        Me.C1List1.DeadAreaBackColor = System.Drawing.SystemColors.ControlDark
        Me.C1List1.Images.Add(CType(resources.GetObject("C1List1.Images"), System.Drawing.Image))
        Me.C1List1.ItemHeight = 15
        Me.C1List1.Location = New System.Drawing.Point(170, 12)
        Me.C1List1.Margin = New System.Windows.Forms.Padding(5, 3, 3, 3)
        Me.C1List1.MatchEntryTimeout = CType(2000, Long)
        Me.C1List1.Name = "C1List1"
        Me.C1List1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.C1List1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.C1List1.PreviewInfo.ZoomFactor = 75.0R
        Me.C1List1.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.C1List1.Size = New System.Drawing.Size(606, 455)
        Me.C1List1.TabIndex = 0
        Me.C1List1.Text = "C1List1"
        Me.C1List1.PropBag = resources.GetString("C1List1.PropBag")
        '
        'OpenJob
        '
        Me.OpenJob.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenJob.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.OpenJob.Location = New System.Drawing.Point(12, 12)
        Me.OpenJob.Name = "OpenJob"
        Me.OpenJob.Size = New System.Drawing.Size(149, 36)
        Me.OpenJob.TabIndex = 2
        Me.OpenJob.Text = "Open Job"
        Me.OpenJob.UseVisualStyleBackColor = True
        '
        'NewJob
        '
        Me.NewJob.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NewJob.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewJob.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.NewJob.Location = New System.Drawing.Point(12, 312)
        Me.NewJob.Name = "NewJob"
        Me.NewJob.Size = New System.Drawing.Size(150, 22)
        Me.NewJob.TabIndex = 3
        Me.NewJob.Text = "New Job"
        Me.NewJob.UseVisualStyleBackColor = True
        '
        'NewSolvanexName
        '
        Me.NewSolvanexName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NewSolvanexName.BackColor = System.Drawing.SystemColors.Info
        Me.NewSolvanexName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewSolvanexName.Location = New System.Drawing.Point(12, 365)
        Me.NewSolvanexName.Name = "NewSolvanexName"
        Me.NewSolvanexName.Size = New System.Drawing.Size(149, 20)
        Me.NewSolvanexName.TabIndex = 16
        '
        'NewSolvanexNameLabel
        '
        Me.NewSolvanexNameLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NewSolvanexNameLabel.AutoSize = True
        Me.NewSolvanexNameLabel.Location = New System.Drawing.Point(12, 349)
        Me.NewSolvanexNameLabel.Name = "NewSolvanexNameLabel"
        Me.NewSolvanexNameLabel.Size = New System.Drawing.Size(70, 13)
        Me.NewSolvanexNameLabel.TabIndex = 17
        Me.NewSolvanexNameLabel.Text = "Solvanex Name"
        '
        'NewClientNameLabel
        '
        Me.NewClientNameLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NewClientNameLabel.AutoSize = True
        Me.NewClientNameLabel.Location = New System.Drawing.Point(12, 388)
        Me.NewClientNameLabel.Name = "NewClientNameLabel"
        Me.NewClientNameLabel.Size = New System.Drawing.Size(64, 13)
        Me.NewClientNameLabel.TabIndex = 19
        Me.NewClientNameLabel.Text = "Client Name"
        '
        'NewClientName
        '
        Me.NewClientName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NewClientName.BackColor = System.Drawing.SystemColors.Info
        Me.NewClientName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewClientName.Location = New System.Drawing.Point(12, 404)
        Me.NewClientName.Name = "NewClientName"
        Me.NewClientName.Size = New System.Drawing.Size(149, 20)
        Me.NewClientName.TabIndex = 18
        '
        'NewPlantDescriptionLabel
        '
        Me.NewPlantDescriptionLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NewPlantDescriptionLabel.AutoSize = True
        Me.NewPlantDescriptionLabel.Location = New System.Drawing.Point(12, 427)
        Me.NewPlantDescriptionLabel.Name = "NewPlantDescriptionLabel"
        Me.NewPlantDescriptionLabel.Size = New System.Drawing.Size(87, 13)
        Me.NewPlantDescriptionLabel.TabIndex = 21
        Me.NewPlantDescriptionLabel.Text = "Plant Description"
        '
        'NewPlantDescription
        '
        Me.NewPlantDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NewPlantDescription.BackColor = System.Drawing.SystemColors.Info
        Me.NewPlantDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewPlantDescription.Location = New System.Drawing.Point(12, 443)
        Me.NewPlantDescription.Name = "NewPlantDescription"
        Me.NewPlantDescription.Size = New System.Drawing.Size(149, 20)
        Me.NewPlantDescription.TabIndex = 20
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Search:"
        '
        'SearchBox
        '
        Me.SearchBox.BackColor = System.Drawing.SystemColors.Info
        Me.SearchBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SearchBox.Location = New System.Drawing.Point(12, 67)
        Me.SearchBox.Name = "SearchBox"
        Me.SearchBox.Size = New System.Drawing.Size(149, 20)
        Me.SearchBox.TabIndex = 22
        '
        'CavplusSelectJob
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackgroundColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(788, 479)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SearchBox)
        Me.Controls.Add(Me.NewPlantDescriptionLabel)
        Me.Controls.Add(Me.NewPlantDescription)
        Me.Controls.Add(Me.NewClientNameLabel)
        Me.Controls.Add(Me.NewClientName)
        Me.Controls.Add(Me.NewSolvanexNameLabel)
        Me.Controls.Add(Me.NewSolvanexName)
        Me.Controls.Add(Me.NewJob)
        Me.Controls.Add(Me.OpenJob)
        Me.Controls.Add(Me.C1List1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "CavplusSelectJob"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cavplus Select Job - SOLVANEX Network ver."
        CType(Me.C1List1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents C1List1 As C1.Win.C1List.C1List
    Friend WithEvents OpenJob As Button
    Friend WithEvents NewJob As Button
    Friend WithEvents NewSolvanexName As TextBox
    Friend WithEvents NewSolvanexNameLabel As Label
    Friend WithEvents NewClientNameLabel As Label
    Friend WithEvents NewClientName As TextBox
    Friend WithEvents NewPlantDescriptionLabel As Label
    Friend WithEvents NewPlantDescription As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents SearchBox As TextBox
End Class
End Namespace
