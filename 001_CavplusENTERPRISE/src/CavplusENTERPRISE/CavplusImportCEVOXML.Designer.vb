Namespace CavplusENTERPRISE
Partial Class CavplusImportCEVOXML
    Inherits C1.Win.Ribbon.C1RibbonForm

    'NOTA: l'aggiunta o la modifica della procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.C1SplitContainer2 = New C1.Win.C1SplitContainer.C1SplitContainer
        Me.C1SplitterPanel1 = New C1.Win.C1SplitContainer.C1SplitterPanel
        Me.CevoProjectTextBox = New System.Windows.Forms.TextBox
        Me.FileButton = New System.Windows.Forms.Button
        Me.ExitBtn = New System.Windows.Forms.Button
        Me.C1SplitterPanel2 = New C1.Win.C1SplitContainer.C1SplitterPanel
        Me.ReportClipboardButton = New System.Windows.Forms.Button
        Me.DeleteCHAPTERTABLEINTERCONNECTIONButton = New System.Windows.Forms.Button
        Me.DeleteCHAPTERTABLECABLEButton = New System.Windows.Forms.Button
        Me.DeleteHEADINGTABLEROUTEButton = New System.Windows.Forms.Button
        Me.DeleteHEADINGTABLEINTERCONNECTIONButton = New System.Windows.Forms.Button
        Me.DeleteHEADINGTABLECABLEButton = New System.Windows.Forms.Button
        Me.DeleteHEADINGREFERENCEDRAWINGSButton = New System.Windows.Forms.Button
        Me.DeleteTABLECABLEINSTALLATIONButton = New System.Windows.Forms.Button
        Me.DelteTABLEROUTEButton = New System.Windows.Forms.Button
        Me.DeleteTABLEINTERCONNECTIONButton = New System.Windows.Forms.Button
        Me.DeleteTABLEOFCABLEButton = New System.Windows.Forms.Button
        Me.DeleteSYSTEMROUTEButton = New System.Windows.Forms.Button
        Me.DeleteSYSTEMCABLEButton = New System.Windows.Forms.Button
        Me.DeleteSISTEMWIRECONNECTIONButton = New System.Windows.Forms.Button
        Me.DeleteSISTEMWIREButton = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.ImportCHAPTERTableofInterconnectionButton = New System.Windows.Forms.Button
        Me.ImportCHAPTERTableofCableButton = New System.Windows.Forms.Button
        Me.ImportHEADINGTableofRouteButton = New System.Windows.Forms.Button
        Me.ImportHEADINGTableofInterconnectionButton = New System.Windows.Forms.Button
        Me.ImportHEADINGTableofCableButton = New System.Windows.Forms.Button
        Me.ImportREFERENCEDRAWINGSButton = New System.Windows.Forms.Button
        Me.ImportCABLEINSTALLATIONButton = New System.Windows.Forms.Button
        Me.ImportROUTEButton = New System.Windows.Forms.Button
        Me.ImportCONNECTIONButton = New System.Windows.Forms.Button
        Me.ImportTABLEOFCABLEButton = New System.Windows.Forms.Button
        Me.ImportSYSTEMROUTECodeButton = New System.Windows.Forms.Button
        Me.ImportSYSTEMCABLECodeButton = New System.Windows.Forms.Button
        Me.ImportSYSTEMWIRECodeConnectionButton = New System.Windows.Forms.Button
        Me.ImportSYSTEMWIRECodeButton = New System.Windows.Forms.Button
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.C1CheckList1 = New C1.Win.TreeView.C1CheckList
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1SplitContainer2.SuspendLayout()
        Me.C1SplitterPanel1.SuspendLayout()
        Me.C1SplitterPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'C1SplitContainer2
        '
        Me.C1SplitContainer2.AutoSizeElement = C1.Framework.AutoSizeElement.Both
        Me.C1SplitContainer2.BackColor = System.Drawing.Color.White
        Me.C1SplitContainer2.CollapsingAreaColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.C1SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1SplitContainer2.FixedLineColor = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.C1SplitContainer2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1SplitContainer2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.C1SplitContainer2.HeaderHeight = 20
        Me.C1SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.C1SplitContainer2.Name = "C1SplitContainer2"
        Me.C1SplitContainer2.Panels.Add(Me.C1SplitterPanel1)
        Me.C1SplitContainer2.Panels.Add(Me.C1SplitterPanel2)
        Me.C1SplitContainer2.Size = New System.Drawing.Size(697, 487)
        Me.C1SplitContainer2.SplitterColor = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.C1SplitContainer2.TabIndex = 11
        Me.C1SplitContainer2.ToolTipGradient = CType(3, C1.Win.C1SplitContainer.ToolTipGradient)
        Me.C1SplitContainer2.UseParentVisualStyle = False
        '
        'C1SplitterPanel1
        '
        Me.C1SplitterPanel1.Controls.Add(Me.CevoProjectTextBox)
        Me.C1SplitterPanel1.Controls.Add(Me.FileButton)
        Me.C1SplitterPanel1.Controls.Add(Me.ExitBtn)
        Me.C1SplitterPanel1.Height = 65
        Me.C1SplitterPanel1.KeepRelativeSize = False
        Me.C1SplitterPanel1.Location = New System.Drawing.Point(0, 20)
        Me.C1SplitterPanel1.MinHeight = 65
        Me.C1SplitterPanel1.MinWidth = 65
        Me.C1SplitterPanel1.Name = "C1SplitterPanel1"
        Me.C1SplitterPanel1.Resizable = False
        Me.C1SplitterPanel1.Size = New System.Drawing.Size(697, 45)
        Me.C1SplitterPanel1.SizeRatio = 9.246
        Me.C1SplitterPanel1.TabIndex = 12
        Me.C1SplitterPanel1.Text = "Cavplus EVO Project"
        '
        'CevoProjectTextBox
        '
        Me.CevoProjectTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CevoProjectTextBox.Location = New System.Drawing.Point(110, 13)
        Me.CevoProjectTextBox.Name = "CevoProjectTextBox"
        Me.CevoProjectTextBox.Size = New System.Drawing.Size(518, 21)
        Me.CevoProjectTextBox.TabIndex = 1
        '
        'FileButton
        '
        Me.FileButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileButton.Location = New System.Drawing.Point(9, 12)
        Me.FileButton.Margin = New System.Windows.Forms.Padding(0)
        Me.FileButton.Name = "FileButton"
        Me.FileButton.Size = New System.Drawing.Size(98, 23)
        Me.FileButton.TabIndex = 0
        Me.FileButton.Text = "Select PROJECT"
        Me.FileButton.UseVisualStyleBackColor = True
        '
        'ExitBtn
        '
        Me.ExitBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExitBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExitBtn.Location = New System.Drawing.Point(632, 12)
        Me.ExitBtn.Name = "ExitBtn"
        Me.ExitBtn.Size = New System.Drawing.Size(60, 23)
        Me.ExitBtn.TabIndex = 33
        Me.ExitBtn.Text = "Exit"
        Me.ExitBtn.UseVisualStyleBackColor = True
        '
        'C1SplitterPanel2
        '
        Me.C1SplitterPanel2.Controls.Add(Me.ReportClipboardButton)
        Me.C1SplitterPanel2.Controls.Add(Me.DeleteCHAPTERTABLEINTERCONNECTIONButton)
        Me.C1SplitterPanel2.Controls.Add(Me.DeleteCHAPTERTABLECABLEButton)
        Me.C1SplitterPanel2.Controls.Add(Me.DeleteHEADINGTABLEROUTEButton)
        Me.C1SplitterPanel2.Controls.Add(Me.DeleteHEADINGTABLEINTERCONNECTIONButton)
        Me.C1SplitterPanel2.Controls.Add(Me.DeleteHEADINGTABLECABLEButton)
        Me.C1SplitterPanel2.Controls.Add(Me.DeleteHEADINGREFERENCEDRAWINGSButton)
        Me.C1SplitterPanel2.Controls.Add(Me.DeleteTABLECABLEINSTALLATIONButton)
        Me.C1SplitterPanel2.Controls.Add(Me.DelteTABLEROUTEButton)
        Me.C1SplitterPanel2.Controls.Add(Me.DeleteTABLEINTERCONNECTIONButton)
        Me.C1SplitterPanel2.Controls.Add(Me.DeleteTABLEOFCABLEButton)
        Me.C1SplitterPanel2.Controls.Add(Me.DeleteSYSTEMROUTEButton)
        Me.C1SplitterPanel2.Controls.Add(Me.DeleteSYSTEMCABLEButton)
        Me.C1SplitterPanel2.Controls.Add(Me.DeleteSISTEMWIRECONNECTIONButton)
        Me.C1SplitterPanel2.Controls.Add(Me.DeleteSISTEMWIREButton)
        Me.C1SplitterPanel2.Controls.Add(Me.TextBox1)
        Me.C1SplitterPanel2.Controls.Add(Me.ProgressBar1)
        Me.C1SplitterPanel2.Controls.Add(Me.ImportCHAPTERTableofInterconnectionButton)
        Me.C1SplitterPanel2.Controls.Add(Me.ImportCHAPTERTableofCableButton)
        Me.C1SplitterPanel2.Controls.Add(Me.ImportHEADINGTableofRouteButton)
        Me.C1SplitterPanel2.Controls.Add(Me.ImportHEADINGTableofInterconnectionButton)
        Me.C1SplitterPanel2.Controls.Add(Me.ImportHEADINGTableofCableButton)
        Me.C1SplitterPanel2.Controls.Add(Me.ImportREFERENCEDRAWINGSButton)
        Me.C1SplitterPanel2.Controls.Add(Me.ImportCABLEINSTALLATIONButton)
        Me.C1SplitterPanel2.Controls.Add(Me.ImportROUTEButton)
        Me.C1SplitterPanel2.Controls.Add(Me.ImportCONNECTIONButton)
        Me.C1SplitterPanel2.Controls.Add(Me.ImportTABLEOFCABLEButton)
        Me.C1SplitterPanel2.Controls.Add(Me.ImportSYSTEMROUTECodeButton)
        Me.C1SplitterPanel2.Controls.Add(Me.ImportSYSTEMCABLECodeButton)
        Me.C1SplitterPanel2.Controls.Add(Me.ImportSYSTEMWIRECodeConnectionButton)
        Me.C1SplitterPanel2.Controls.Add(Me.ImportSYSTEMWIRECodeButton)
        Me.C1SplitterPanel2.Controls.Add(Me.TextBox2)
        Me.C1SplitterPanel2.Controls.Add(Me.C1CheckList1)
        Me.C1SplitterPanel2.Height = 421
        Me.C1SplitterPanel2.Location = New System.Drawing.Point(0, 86)
        Me.C1SplitterPanel2.MinHeight = 500
        Me.C1SplitterPanel2.Name = "C1SplitterPanel2"
        Me.C1SplitterPanel2.Resizable = False
        Me.C1SplitterPanel2.Size = New System.Drawing.Size(697, 401)
        Me.C1SplitterPanel2.SizeRatio = 77.16
        Me.C1SplitterPanel2.TabIndex = 13
        Me.C1SplitterPanel2.Text = "Data Source Import"
        '
        'ReportClipboardButton
        '
        Me.ReportClipboardButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ReportClipboardButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportClipboardButton.Location = New System.Drawing.Point(9, 365)
        Me.ReportClipboardButton.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportClipboardButton.Name = "ReportClipboardButton"
        Me.ReportClipboardButton.Size = New System.Drawing.Size(79, 23)
        Me.ReportClipboardButton.TabIndex = 30
        Me.ReportClipboardButton.Text = "Save Report"
        Me.ReportClipboardButton.UseVisualStyleBackColor = True
        '
        'DeleteCHAPTERTABLEINTERCONNECTIONButton
        '
        Me.DeleteCHAPTERTABLEINTERCONNECTIONButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteCHAPTERTABLEINTERCONNECTIONButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteCHAPTERTABLEINTERCONNECTIONButton.Location = New System.Drawing.Point(632, 337)
        Me.DeleteCHAPTERTABLEINTERCONNECTIONButton.Margin = New System.Windows.Forms.Padding(0)
        Me.DeleteCHAPTERTABLEINTERCONNECTIONButton.Name = "DeleteCHAPTERTABLEINTERCONNECTIONButton"
        Me.DeleteCHAPTERTABLEINTERCONNECTIONButton.Size = New System.Drawing.Size(60, 23)
        Me.DeleteCHAPTERTABLEINTERCONNECTIONButton.TabIndex = 29
        Me.DeleteCHAPTERTABLEINTERCONNECTIONButton.Text = "Delete"
        Me.DeleteCHAPTERTABLEINTERCONNECTIONButton.UseVisualStyleBackColor = True
        '
        'DeleteCHAPTERTABLECABLEButton
        '
        Me.DeleteCHAPTERTABLECABLEButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteCHAPTERTABLECABLEButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteCHAPTERTABLECABLEButton.Location = New System.Drawing.Point(632, 312)
        Me.DeleteCHAPTERTABLECABLEButton.Margin = New System.Windows.Forms.Padding(0)
        Me.DeleteCHAPTERTABLECABLEButton.Name = "DeleteCHAPTERTABLECABLEButton"
        Me.DeleteCHAPTERTABLECABLEButton.Size = New System.Drawing.Size(60, 23)
        Me.DeleteCHAPTERTABLECABLEButton.TabIndex = 28
        Me.DeleteCHAPTERTABLECABLEButton.Text = "Delete"
        Me.DeleteCHAPTERTABLECABLEButton.UseVisualStyleBackColor = True
        '
        'DeleteHEADINGTABLEROUTEButton
        '
        Me.DeleteHEADINGTABLEROUTEButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteHEADINGTABLEROUTEButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteHEADINGTABLEROUTEButton.Location = New System.Drawing.Point(632, 162)
        Me.DeleteHEADINGTABLEROUTEButton.Margin = New System.Windows.Forms.Padding(0)
        Me.DeleteHEADINGTABLEROUTEButton.Name = "DeleteHEADINGTABLEROUTEButton"
        Me.DeleteHEADINGTABLEROUTEButton.Size = New System.Drawing.Size(60, 23)
        Me.DeleteHEADINGTABLEROUTEButton.TabIndex = 22
        Me.DeleteHEADINGTABLEROUTEButton.Text = "Delete"
        Me.DeleteHEADINGTABLEROUTEButton.UseVisualStyleBackColor = True
        '
        'DeleteHEADINGTABLEINTERCONNECTIONButton
        '
        Me.DeleteHEADINGTABLEINTERCONNECTIONButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteHEADINGTABLEINTERCONNECTIONButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteHEADINGTABLEINTERCONNECTIONButton.Location = New System.Drawing.Point(632, 137)
        Me.DeleteHEADINGTABLEINTERCONNECTIONButton.Margin = New System.Windows.Forms.Padding(0)
        Me.DeleteHEADINGTABLEINTERCONNECTIONButton.Name = "DeleteHEADINGTABLEINTERCONNECTIONButton"
        Me.DeleteHEADINGTABLEINTERCONNECTIONButton.Size = New System.Drawing.Size(60, 23)
        Me.DeleteHEADINGTABLEINTERCONNECTIONButton.TabIndex = 21
        Me.DeleteHEADINGTABLEINTERCONNECTIONButton.Text = "Delete"
        Me.DeleteHEADINGTABLEINTERCONNECTIONButton.UseVisualStyleBackColor = True
        '
        'DeleteHEADINGTABLECABLEButton
        '
        Me.DeleteHEADINGTABLECABLEButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteHEADINGTABLECABLEButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteHEADINGTABLECABLEButton.Location = New System.Drawing.Point(632, 112)
        Me.DeleteHEADINGTABLECABLEButton.Margin = New System.Windows.Forms.Padding(0)
        Me.DeleteHEADINGTABLECABLEButton.Name = "DeleteHEADINGTABLECABLEButton"
        Me.DeleteHEADINGTABLECABLEButton.Size = New System.Drawing.Size(60, 23)
        Me.DeleteHEADINGTABLECABLEButton.TabIndex = 20
        Me.DeleteHEADINGTABLECABLEButton.Text = "Delete"
        Me.DeleteHEADINGTABLECABLEButton.UseVisualStyleBackColor = True
        '
        'DeleteHEADINGREFERENCEDRAWINGSButton
        '
        Me.DeleteHEADINGREFERENCEDRAWINGSButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteHEADINGREFERENCEDRAWINGSButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteHEADINGREFERENCEDRAWINGSButton.Location = New System.Drawing.Point(632, 287)
        Me.DeleteHEADINGREFERENCEDRAWINGSButton.Margin = New System.Windows.Forms.Padding(0)
        Me.DeleteHEADINGREFERENCEDRAWINGSButton.Name = "DeleteHEADINGREFERENCEDRAWINGSButton"
        Me.DeleteHEADINGREFERENCEDRAWINGSButton.Size = New System.Drawing.Size(60, 23)
        Me.DeleteHEADINGREFERENCEDRAWINGSButton.TabIndex = 27
        Me.DeleteHEADINGREFERENCEDRAWINGSButton.Text = "Delete"
        Me.DeleteHEADINGREFERENCEDRAWINGSButton.UseVisualStyleBackColor = True
        '
        'DeleteTABLECABLEINSTALLATIONButton
        '
        Me.DeleteTABLECABLEINSTALLATIONButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteTABLECABLEINSTALLATIONButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteTABLECABLEINSTALLATIONButton.Location = New System.Drawing.Point(632, 262)
        Me.DeleteTABLECABLEINSTALLATIONButton.Margin = New System.Windows.Forms.Padding(0)
        Me.DeleteTABLECABLEINSTALLATIONButton.Name = "DeleteTABLECABLEINSTALLATIONButton"
        Me.DeleteTABLECABLEINSTALLATIONButton.Size = New System.Drawing.Size(60, 23)
        Me.DeleteTABLECABLEINSTALLATIONButton.TabIndex = 26
        Me.DeleteTABLECABLEINSTALLATIONButton.Text = "Delete"
        Me.DeleteTABLECABLEINSTALLATIONButton.UseVisualStyleBackColor = True
        '
        'DelteTABLEROUTEButton
        '
        Me.DelteTABLEROUTEButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DelteTABLEROUTEButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DelteTABLEROUTEButton.Location = New System.Drawing.Point(632, 237)
        Me.DelteTABLEROUTEButton.Margin = New System.Windows.Forms.Padding(0)
        Me.DelteTABLEROUTEButton.Name = "DelteTABLEROUTEButton"
        Me.DelteTABLEROUTEButton.Size = New System.Drawing.Size(60, 23)
        Me.DelteTABLEROUTEButton.TabIndex = 25
        Me.DelteTABLEROUTEButton.Text = "Delete"
        Me.DelteTABLEROUTEButton.UseVisualStyleBackColor = True
        '
        'DeleteTABLEINTERCONNECTIONButton
        '
        Me.DeleteTABLEINTERCONNECTIONButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteTABLEINTERCONNECTIONButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteTABLEINTERCONNECTIONButton.Location = New System.Drawing.Point(632, 212)
        Me.DeleteTABLEINTERCONNECTIONButton.Margin = New System.Windows.Forms.Padding(0)
        Me.DeleteTABLEINTERCONNECTIONButton.Name = "DeleteTABLEINTERCONNECTIONButton"
        Me.DeleteTABLEINTERCONNECTIONButton.Size = New System.Drawing.Size(60, 23)
        Me.DeleteTABLEINTERCONNECTIONButton.TabIndex = 24
        Me.DeleteTABLEINTERCONNECTIONButton.Text = "Delete"
        Me.DeleteTABLEINTERCONNECTIONButton.UseVisualStyleBackColor = True
        '
        'DeleteTABLEOFCABLEButton
        '
        Me.DeleteTABLEOFCABLEButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteTABLEOFCABLEButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteTABLEOFCABLEButton.Location = New System.Drawing.Point(632, 187)
        Me.DeleteTABLEOFCABLEButton.Margin = New System.Windows.Forms.Padding(0)
        Me.DeleteTABLEOFCABLEButton.Name = "DeleteTABLEOFCABLEButton"
        Me.DeleteTABLEOFCABLEButton.Size = New System.Drawing.Size(60, 23)
        Me.DeleteTABLEOFCABLEButton.TabIndex = 23
        Me.DeleteTABLEOFCABLEButton.Text = "Delete"
        Me.DeleteTABLEOFCABLEButton.UseVisualStyleBackColor = True
        '
        'DeleteSYSTEMROUTEButton
        '
        Me.DeleteSYSTEMROUTEButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteSYSTEMROUTEButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteSYSTEMROUTEButton.Location = New System.Drawing.Point(632, 87)
        Me.DeleteSYSTEMROUTEButton.Margin = New System.Windows.Forms.Padding(0)
        Me.DeleteSYSTEMROUTEButton.Name = "DeleteSYSTEMROUTEButton"
        Me.DeleteSYSTEMROUTEButton.Size = New System.Drawing.Size(60, 23)
        Me.DeleteSYSTEMROUTEButton.TabIndex = 19
        Me.DeleteSYSTEMROUTEButton.Text = "Delete"
        Me.DeleteSYSTEMROUTEButton.UseVisualStyleBackColor = True
        '
        'DeleteSYSTEMCABLEButton
        '
        Me.DeleteSYSTEMCABLEButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteSYSTEMCABLEButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteSYSTEMCABLEButton.Location = New System.Drawing.Point(632, 62)
        Me.DeleteSYSTEMCABLEButton.Margin = New System.Windows.Forms.Padding(0)
        Me.DeleteSYSTEMCABLEButton.Name = "DeleteSYSTEMCABLEButton"
        Me.DeleteSYSTEMCABLEButton.Size = New System.Drawing.Size(60, 23)
        Me.DeleteSYSTEMCABLEButton.TabIndex = 18
        Me.DeleteSYSTEMCABLEButton.Text = "Delete"
        Me.DeleteSYSTEMCABLEButton.UseVisualStyleBackColor = True
        '
        'DeleteSISTEMWIRECONNECTIONButton
        '
        Me.DeleteSISTEMWIRECONNECTIONButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteSISTEMWIRECONNECTIONButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteSISTEMWIRECONNECTIONButton.Location = New System.Drawing.Point(632, 37)
        Me.DeleteSISTEMWIRECONNECTIONButton.Margin = New System.Windows.Forms.Padding(0)
        Me.DeleteSISTEMWIRECONNECTIONButton.Name = "DeleteSISTEMWIRECONNECTIONButton"
        Me.DeleteSISTEMWIRECONNECTIONButton.Size = New System.Drawing.Size(60, 23)
        Me.DeleteSISTEMWIRECONNECTIONButton.TabIndex = 17
        Me.DeleteSISTEMWIRECONNECTIONButton.Text = "Delete"
        Me.DeleteSISTEMWIRECONNECTIONButton.UseVisualStyleBackColor = True
        '
        'DeleteSISTEMWIREButton
        '
        Me.DeleteSISTEMWIREButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteSISTEMWIREButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteSISTEMWIREButton.Location = New System.Drawing.Point(632, 12)
        Me.DeleteSISTEMWIREButton.Margin = New System.Windows.Forms.Padding(0)
        Me.DeleteSISTEMWIREButton.Name = "DeleteSISTEMWIREButton"
        Me.DeleteSISTEMWIREButton.Size = New System.Drawing.Size(60, 23)
        Me.DeleteSISTEMWIREButton.TabIndex = 16
        Me.DeleteSISTEMWIREButton.Text = "Delete"
        Me.DeleteSISTEMWIREButton.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(365, 366)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(326, 21)
        Me.TextBox1.TabIndex = 32
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(91, 366)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(270, 21)
        Me.ProgressBar1.TabIndex = 31
        '
        'ImportCHAPTERTableofInterconnectionButton
        '
        Me.ImportCHAPTERTableofInterconnectionButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportCHAPTERTableofInterconnectionButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImportCHAPTERTableofInterconnectionButton.Location = New System.Drawing.Point(365, 337)
        Me.ImportCHAPTERTableofInterconnectionButton.Margin = New System.Windows.Forms.Padding(1)
        Me.ImportCHAPTERTableofInterconnectionButton.Name = "ImportCHAPTERTableofInterconnectionButton"
        Me.ImportCHAPTERTableofInterconnectionButton.Size = New System.Drawing.Size(263, 23)
        Me.ImportCHAPTERTableofInterconnectionButton.TabIndex = 15
        Me.ImportCHAPTERTableofInterconnectionButton.Text = "Import CHAPTER Table of Interconnection"
        Me.ImportCHAPTERTableofInterconnectionButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ImportCHAPTERTableofInterconnectionButton.UseVisualStyleBackColor = True
        '
        'ImportCHAPTERTableofCableButton
        '
        Me.ImportCHAPTERTableofCableButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportCHAPTERTableofCableButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImportCHAPTERTableofCableButton.Location = New System.Drawing.Point(365, 312)
        Me.ImportCHAPTERTableofCableButton.Margin = New System.Windows.Forms.Padding(1)
        Me.ImportCHAPTERTableofCableButton.Name = "ImportCHAPTERTableofCableButton"
        Me.ImportCHAPTERTableofCableButton.Size = New System.Drawing.Size(263, 23)
        Me.ImportCHAPTERTableofCableButton.TabIndex = 14
        Me.ImportCHAPTERTableofCableButton.Text = "Import CHAPTER Table of Cable"
        Me.ImportCHAPTERTableofCableButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ImportCHAPTERTableofCableButton.UseVisualStyleBackColor = True
        '
        'ImportHEADINGTableofRouteButton
        '
        Me.ImportHEADINGTableofRouteButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportHEADINGTableofRouteButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImportHEADINGTableofRouteButton.Location = New System.Drawing.Point(365, 162)
        Me.ImportHEADINGTableofRouteButton.Margin = New System.Windows.Forms.Padding(1)
        Me.ImportHEADINGTableofRouteButton.Name = "ImportHEADINGTableofRouteButton"
        Me.ImportHEADINGTableofRouteButton.Size = New System.Drawing.Size(263, 23)
        Me.ImportHEADINGTableofRouteButton.TabIndex = 8
        Me.ImportHEADINGTableofRouteButton.Text = "Import HEADING Table of Route"
        Me.ImportHEADINGTableofRouteButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ImportHEADINGTableofRouteButton.UseVisualStyleBackColor = True
        '
        'ImportHEADINGTableofInterconnectionButton
        '
        Me.ImportHEADINGTableofInterconnectionButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportHEADINGTableofInterconnectionButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImportHEADINGTableofInterconnectionButton.Location = New System.Drawing.Point(365, 137)
        Me.ImportHEADINGTableofInterconnectionButton.Margin = New System.Windows.Forms.Padding(1)
        Me.ImportHEADINGTableofInterconnectionButton.Name = "ImportHEADINGTableofInterconnectionButton"
        Me.ImportHEADINGTableofInterconnectionButton.Size = New System.Drawing.Size(263, 23)
        Me.ImportHEADINGTableofInterconnectionButton.TabIndex = 7
        Me.ImportHEADINGTableofInterconnectionButton.Text = "Import HEADING Table of Interconnection"
        Me.ImportHEADINGTableofInterconnectionButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ImportHEADINGTableofInterconnectionButton.UseVisualStyleBackColor = True
        '
        'ImportHEADINGTableofCableButton
        '
        Me.ImportHEADINGTableofCableButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportHEADINGTableofCableButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImportHEADINGTableofCableButton.Location = New System.Drawing.Point(365, 112)
        Me.ImportHEADINGTableofCableButton.Margin = New System.Windows.Forms.Padding(1)
        Me.ImportHEADINGTableofCableButton.Name = "ImportHEADINGTableofCableButton"
        Me.ImportHEADINGTableofCableButton.Size = New System.Drawing.Size(263, 23)
        Me.ImportHEADINGTableofCableButton.TabIndex = 6
        Me.ImportHEADINGTableofCableButton.Text = "Import HEADING Table of Cable"
        Me.ImportHEADINGTableofCableButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ImportHEADINGTableofCableButton.UseVisualStyleBackColor = True
        '
        'ImportREFERENCEDRAWINGSButton
        '
        Me.ImportREFERENCEDRAWINGSButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportREFERENCEDRAWINGSButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImportREFERENCEDRAWINGSButton.Location = New System.Drawing.Point(365, 287)
        Me.ImportREFERENCEDRAWINGSButton.Margin = New System.Windows.Forms.Padding(1)
        Me.ImportREFERENCEDRAWINGSButton.Name = "ImportREFERENCEDRAWINGSButton"
        Me.ImportREFERENCEDRAWINGSButton.Size = New System.Drawing.Size(263, 23)
        Me.ImportREFERENCEDRAWINGSButton.TabIndex = 13
        Me.ImportREFERENCEDRAWINGSButton.Text = "Import REFERENCE DRAWINGS"
        Me.ImportREFERENCEDRAWINGSButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ImportREFERENCEDRAWINGSButton.UseVisualStyleBackColor = True
        '
        'ImportCABLEINSTALLATIONButton
        '
        Me.ImportCABLEINSTALLATIONButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportCABLEINSTALLATIONButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImportCABLEINSTALLATIONButton.Location = New System.Drawing.Point(365, 262)
        Me.ImportCABLEINSTALLATIONButton.Margin = New System.Windows.Forms.Padding(1)
        Me.ImportCABLEINSTALLATIONButton.Name = "ImportCABLEINSTALLATIONButton"
        Me.ImportCABLEINSTALLATIONButton.Size = New System.Drawing.Size(263, 23)
        Me.ImportCABLEINSTALLATIONButton.TabIndex = 12
        Me.ImportCABLEINSTALLATIONButton.Text = "Import CABLE INSTALLATION"
        Me.ImportCABLEINSTALLATIONButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ImportCABLEINSTALLATIONButton.UseVisualStyleBackColor = True
        '
        'ImportROUTEButton
        '
        Me.ImportROUTEButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportROUTEButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImportROUTEButton.Location = New System.Drawing.Point(365, 237)
        Me.ImportROUTEButton.Margin = New System.Windows.Forms.Padding(1)
        Me.ImportROUTEButton.Name = "ImportROUTEButton"
        Me.ImportROUTEButton.Size = New System.Drawing.Size(263, 23)
        Me.ImportROUTEButton.TabIndex = 11
        Me.ImportROUTEButton.Text = "Import ROUTE"
        Me.ImportROUTEButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ImportROUTEButton.UseVisualStyleBackColor = True
        '
        'ImportCONNECTIONButton
        '
        Me.ImportCONNECTIONButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportCONNECTIONButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImportCONNECTIONButton.Location = New System.Drawing.Point(365, 212)
        Me.ImportCONNECTIONButton.Margin = New System.Windows.Forms.Padding(1)
        Me.ImportCONNECTIONButton.Name = "ImportCONNECTIONButton"
        Me.ImportCONNECTIONButton.Size = New System.Drawing.Size(263, 23)
        Me.ImportCONNECTIONButton.TabIndex = 10
        Me.ImportCONNECTIONButton.Text = "Import CONNECTION"
        Me.ImportCONNECTIONButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ImportCONNECTIONButton.UseVisualStyleBackColor = True
        '
        'ImportTABLEOFCABLEButton
        '
        Me.ImportTABLEOFCABLEButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportTABLEOFCABLEButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImportTABLEOFCABLEButton.Location = New System.Drawing.Point(365, 187)
        Me.ImportTABLEOFCABLEButton.Margin = New System.Windows.Forms.Padding(1)
        Me.ImportTABLEOFCABLEButton.Name = "ImportTABLEOFCABLEButton"
        Me.ImportTABLEOFCABLEButton.Size = New System.Drawing.Size(263, 23)
        Me.ImportTABLEOFCABLEButton.TabIndex = 9
        Me.ImportTABLEOFCABLEButton.Text = "Import TABLE OF CABLE"
        Me.ImportTABLEOFCABLEButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ImportTABLEOFCABLEButton.UseVisualStyleBackColor = True
        '
        'ImportSYSTEMROUTECodeButton
        '
        Me.ImportSYSTEMROUTECodeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportSYSTEMROUTECodeButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImportSYSTEMROUTECodeButton.Location = New System.Drawing.Point(365, 87)
        Me.ImportSYSTEMROUTECodeButton.Margin = New System.Windows.Forms.Padding(1)
        Me.ImportSYSTEMROUTECodeButton.Name = "ImportSYSTEMROUTECodeButton"
        Me.ImportSYSTEMROUTECodeButton.Size = New System.Drawing.Size(263, 23)
        Me.ImportSYSTEMROUTECodeButton.TabIndex = 5
        Me.ImportSYSTEMROUTECodeButton.Text = "Import SYSTEM ROUTE Code"
        Me.ImportSYSTEMROUTECodeButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ImportSYSTEMROUTECodeButton.UseVisualStyleBackColor = True
        '
        'ImportSYSTEMCABLECodeButton
        '
        Me.ImportSYSTEMCABLECodeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportSYSTEMCABLECodeButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImportSYSTEMCABLECodeButton.Location = New System.Drawing.Point(365, 62)
        Me.ImportSYSTEMCABLECodeButton.Margin = New System.Windows.Forms.Padding(1)
        Me.ImportSYSTEMCABLECodeButton.Name = "ImportSYSTEMCABLECodeButton"
        Me.ImportSYSTEMCABLECodeButton.Size = New System.Drawing.Size(263, 23)
        Me.ImportSYSTEMCABLECodeButton.TabIndex = 4
        Me.ImportSYSTEMCABLECodeButton.Text = "Import SYSTEM CABLE Code"
        Me.ImportSYSTEMCABLECodeButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ImportSYSTEMCABLECodeButton.UseVisualStyleBackColor = True
        '
        'ImportSYSTEMWIRECodeConnectionButton
        '
        Me.ImportSYSTEMWIRECodeConnectionButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportSYSTEMWIRECodeConnectionButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImportSYSTEMWIRECodeConnectionButton.Location = New System.Drawing.Point(365, 37)
        Me.ImportSYSTEMWIRECodeConnectionButton.Margin = New System.Windows.Forms.Padding(1)
        Me.ImportSYSTEMWIRECodeConnectionButton.Name = "ImportSYSTEMWIRECodeConnectionButton"
        Me.ImportSYSTEMWIRECodeConnectionButton.Size = New System.Drawing.Size(263, 23)
        Me.ImportSYSTEMWIRECodeConnectionButton.TabIndex = 3
        Me.ImportSYSTEMWIRECodeConnectionButton.Text = "Import SYSTEM WIRE Code Connection"
        Me.ImportSYSTEMWIRECodeConnectionButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ImportSYSTEMWIRECodeConnectionButton.UseVisualStyleBackColor = True
        '
        'ImportSYSTEMWIRECodeButton
        '
        Me.ImportSYSTEMWIRECodeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportSYSTEMWIRECodeButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImportSYSTEMWIRECodeButton.Location = New System.Drawing.Point(365, 12)
        Me.ImportSYSTEMWIRECodeButton.Margin = New System.Windows.Forms.Padding(1)
        Me.ImportSYSTEMWIRECodeButton.Name = "ImportSYSTEMWIRECodeButton"
        Me.ImportSYSTEMWIRECodeButton.Size = New System.Drawing.Size(263, 23)
        Me.ImportSYSTEMWIRECodeButton.TabIndex = 2
        Me.ImportSYSTEMWIRECodeButton.Text = "Import SYSTEM WIRE Code"
        Me.ImportSYSTEMWIRECodeButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ImportSYSTEMWIRECodeButton.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.ForeColor = System.Drawing.Color.Red
        Me.TextBox2.Location = New System.Drawing.Point(9, 141)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox2.Size = New System.Drawing.Size(352, 219)
        Me.TextBox2.TabIndex = 35
        '
        'C1CheckList1
        '
        Me.C1CheckList1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1CheckList1.CheckImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.C1CheckList1.CheckImageList.ImageSize = New System.Drawing.Size(16, 16)
        Me.C1CheckList1.Location = New System.Drawing.Point(9, 12)
        Me.C1CheckList1.Name = "C1CheckList1"
        Me.C1CheckList1.Size = New System.Drawing.Size(352, 123)
        Me.C1CheckList1.TabIndex = 34
        Me.C1CheckList1.Text = "C1CheckList1"
        '
        'CavplusImportCEVOXML
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(697, 487)
        Me.Controls.Add(Me.C1SplitContainer2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "CavplusImportCEVOXML"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import data Cavplus EVO XML"
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1SplitContainer2.ResumeLayout(False)
        Me.C1SplitterPanel1.ResumeLayout(False)
        Me.C1SplitterPanel1.PerformLayout()
        Me.C1SplitterPanel2.ResumeLayout(False)
        Me.C1SplitterPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
