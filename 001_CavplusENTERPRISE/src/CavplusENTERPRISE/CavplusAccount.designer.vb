Namespace CavplusENTERPRISE
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CavplusAccount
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CavplusAccount))
        Me.UpdateAccount = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ID = New System.Windows.Forms.TextBox()
        Me.ID_TIMESTAMP = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.USER_NAME = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.USER_SURNAME = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.EMAIL = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.USER_SOLVANEX = New System.Windows.Forms.CheckBox()
        Me.USER_ADMINISTRATOR = New System.Windows.Forms.CheckBox()
        Me.USER_VIEWER = New System.Windows.Forms.CheckBox()
        Me.USERNAME = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PASSWORD = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SOLVANEX_DEPARTMENT = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.SOLVANEX_OFFICE = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.SUPPLIER_DEPARTMENT = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.NOTE = New System.Windows.Forms.TextBox()
        Me.NEW_PASSWORD = New System.Windows.Forms.TextBox()
        Me.NEW_PASSWORDlabel = New System.Windows.Forms.Label()
        Me.ExitButton = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UpdateAccount
        '
        Me.UpdateAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpdateAccount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.UpdateAccount.Location = New System.Drawing.Point(12, 432)
        Me.UpdateAccount.Name = "UpdateAccount"
        Me.UpdateAccount.Size = New System.Drawing.Size(116, 25)
        Me.UpdateAccount.TabIndex = 7
        Me.UpdateAccount.Text = "Update Account"
        Me.UpdateAccount.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(173, 142)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(191, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "ID Account:"
        '
        'ID
        '
        Me.ID.Location = New System.Drawing.Point(194, 28)
        Me.ID.Name = "ID"
        Me.ID.ReadOnly = True
        Me.ID.Size = New System.Drawing.Size(135, 20)
        Me.ID.TabIndex = 8
        '
        'ID_TIMESTAMP
        '
        Me.ID_TIMESTAMP.Location = New System.Drawing.Point(339, 28)
        Me.ID_TIMESTAMP.Name = "ID_TIMESTAMP"
        Me.ID_TIMESTAMP.ReadOnly = True
        Me.ID_TIMESTAMP.Size = New System.Drawing.Size(135, 20)
        Me.ID_TIMESTAMP.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(336, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.Label2.Size = New System.Drawing.Size(87, 19)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Date registration:"
        '
        'USER_NAME
        '
        Me.USER_NAME.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.USER_NAME.Location = New System.Drawing.Point(194, 73)
        Me.USER_NAME.Name = "USER_NAME"
        Me.USER_NAME.ReadOnly = True
        Me.USER_NAME.Size = New System.Drawing.Size(135, 20)
        Me.USER_NAME.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(191, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.Label3.Size = New System.Drawing.Size(38, 19)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Name:"
        '
        'USER_SURNAME
        '
        Me.USER_SURNAME.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.USER_SURNAME.Location = New System.Drawing.Point(339, 73)
        Me.USER_SURNAME.Name = "USER_SURNAME"
        Me.USER_SURNAME.ReadOnly = True
        Me.USER_SURNAME.Size = New System.Drawing.Size(135, 20)
        Me.USER_SURNAME.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(336, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.Label4.Size = New System.Drawing.Size(52, 19)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Surname:"
        '
        'EMAIL
        '
        Me.EMAIL.BackColor = System.Drawing.SystemColors.Info
        Me.EMAIL.Location = New System.Drawing.Point(194, 118)
        Me.EMAIL.Name = "EMAIL"
        Me.EMAIL.Size = New System.Drawing.Size(280, 20)
        Me.EMAIL.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(191, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.Label5.Size = New System.Drawing.Size(76, 19)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "EMail address:"
        '
        'USER_SOLVANEX
        '
        Me.USER_SOLVANEX.AutoCheck = False
        Me.USER_SOLVANEX.AutoSize = True
        Me.USER_SOLVANEX.Location = New System.Drawing.Point(194, 144)
        Me.USER_SOLVANEX.Name = "USER_SOLVANEX"
        Me.USER_SOLVANEX.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.USER_SOLVANEX.Size = New System.Drawing.Size(93, 23)
        Me.USER_SOLVANEX.TabIndex = 12
        Me.USER_SOLVANEX.Text = "User SOLVANEX"
        Me.USER_SOLVANEX.UseVisualStyleBackColor = True
        '
        'USER_ADMINISTRATOR
        '
        Me.USER_ADMINISTRATOR.AutoCheck = False
        Me.USER_ADMINISTRATOR.AutoSize = True
        Me.USER_ADMINISTRATOR.Location = New System.Drawing.Point(293, 144)
        Me.USER_ADMINISTRATOR.Name = "USER_ADMINISTRATOR"
        Me.USER_ADMINISTRATOR.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.USER_ADMINISTRATOR.Size = New System.Drawing.Size(86, 23)
        Me.USER_ADMINISTRATOR.TabIndex = 13
        Me.USER_ADMINISTRATOR.Text = "User ADMIN"
        Me.USER_ADMINISTRATOR.UseVisualStyleBackColor = True
        '
        'USER_VIEWER
        '
        Me.USER_VIEWER.AutoCheck = False
        Me.USER_VIEWER.AutoSize = True
        Me.USER_VIEWER.Location = New System.Drawing.Point(380, 144)
        Me.USER_VIEWER.Name = "USER_VIEWER"
        Me.USER_VIEWER.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.USER_VIEWER.Size = New System.Drawing.Size(94, 23)
        Me.USER_VIEWER.TabIndex = 14
        Me.USER_VIEWER.Text = "User VIEWER"
        Me.USER_VIEWER.UseVisualStyleBackColor = True
        '
        'USERNAME
        '
        Me.USERNAME.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.USERNAME.Location = New System.Drawing.Point(194, 192)
        Me.USERNAME.Name = "USERNAME"
        Me.USERNAME.ReadOnly = True
        Me.USERNAME.Size = New System.Drawing.Size(135, 20)
        Me.USERNAME.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(191, 170)
        Me.Label6.Name = "Label6"
        Me.Label6.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.Label6.Size = New System.Drawing.Size(58, 19)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Username:"
        '
        'PASSWORD
        '
        Me.PASSWORD.BackColor = System.Drawing.SystemColors.Info
        Me.PASSWORD.Location = New System.Drawing.Point(194, 237)
        Me.PASSWORD.Name = "PASSWORD"
        Me.PASSWORD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PASSWORD.Size = New System.Drawing.Size(135, 20)
        Me.PASSWORD.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(191, 215)
        Me.Label7.Name = "Label7"
        Me.Label7.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.Label7.Size = New System.Drawing.Size(56, 19)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Password:"
        '
        'SOLVANEX_DEPARTMENT
        '
        Me.SOLVANEX_DEPARTMENT.BackColor = System.Drawing.SystemColors.Info
        Me.SOLVANEX_DEPARTMENT.Location = New System.Drawing.Point(194, 278)
        Me.SOLVANEX_DEPARTMENT.Name = "SOLVANEX_DEPARTMENT"
        Me.SOLVANEX_DEPARTMENT.Size = New System.Drawing.Size(280, 20)
        Me.SOLVANEX_DEPARTMENT.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(191, 262)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 13)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Solvanex Department:"
        '
        'SOLVANEX_OFFICE
        '
        Me.SOLVANEX_OFFICE.BackColor = System.Drawing.SystemColors.Info
        Me.SOLVANEX_OFFICE.Location = New System.Drawing.Point(194, 317)
        Me.SOLVANEX_OFFICE.Name = "SOLVANEX_OFFICE"
        Me.SOLVANEX_OFFICE.Size = New System.Drawing.Size(280, 20)
        Me.SOLVANEX_OFFICE.TabIndex = 4
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(191, 301)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(73, 13)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Solvanex Office:"
        '
        'SUPPLIER_DEPARTMENT
        '
        Me.SUPPLIER_DEPARTMENT.BackColor = System.Drawing.SystemColors.Info
        Me.SUPPLIER_DEPARTMENT.Location = New System.Drawing.Point(194, 356)
        Me.SUPPLIER_DEPARTMENT.Name = "SUPPLIER_DEPARTMENT"
        Me.SUPPLIER_DEPARTMENT.Size = New System.Drawing.Size(280, 20)
        Me.SUPPLIER_DEPARTMENT.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(191, 340)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(106, 13)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "Supplier Department:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(191, 379)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(33, 13)
        Me.Label12.TabIndex = 28
        Me.Label12.Text = "Note:"
        '
        'NOTE
        '
        Me.NOTE.BackColor = System.Drawing.SystemColors.Info
        Me.NOTE.Location = New System.Drawing.Point(194, 395)
        Me.NOTE.Multiline = True
        Me.NOTE.Name = "NOTE"
        Me.NOTE.Size = New System.Drawing.Size(280, 62)
        Me.NOTE.TabIndex = 6
        '
        'NEW_PASSWORD
        '
        Me.NEW_PASSWORD.BackColor = System.Drawing.SystemColors.Info
        Me.NEW_PASSWORD.Location = New System.Drawing.Point(339, 237)
        Me.NEW_PASSWORD.Name = "NEW_PASSWORD"
        Me.NEW_PASSWORD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.NEW_PASSWORD.Size = New System.Drawing.Size(135, 20)
        Me.NEW_PASSWORD.TabIndex = 2
        '
        'NEW_PASSWORDlabel
        '
        Me.NEW_PASSWORDlabel.AutoSize = True
        Me.NEW_PASSWORDlabel.Location = New System.Drawing.Point(336, 215)
        Me.NEW_PASSWORDlabel.Name = "NEW_PASSWORDlabel"
        Me.NEW_PASSWORDlabel.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.NEW_PASSWORDlabel.Size = New System.Drawing.Size(117, 19)
        Me.NEW_PASSWORDlabel.TabIndex = 30
        Me.NEW_PASSWORDlabel.Text = "Confirm new Password:"
        '
        'ExitButton
        '
        Me.ExitButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExitButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.ExitButton.Location = New System.Drawing.Point(134, 432)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(54, 25)
        Me.ExitButton.TabIndex = 31
        Me.ExitButton.Text = "E&xit"
        Me.ExitButton.UseVisualStyleBackColor = True
        '
        'CavplusAccount
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackgroundColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(486, 469)
        Me.Controls.Add(Me.ExitButton)
        Me.Controls.Add(Me.NEW_PASSWORD)
        Me.Controls.Add(Me.NEW_PASSWORDlabel)
        Me.Controls.Add(Me.NOTE)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.SUPPLIER_DEPARTMENT)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.SOLVANEX_OFFICE)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.SOLVANEX_DEPARTMENT)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.PASSWORD)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.USERNAME)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.USER_VIEWER)
        Me.Controls.Add(Me.USER_ADMINISTRATOR)
        Me.Controls.Add(Me.USER_SOLVANEX)
        Me.Controls.Add(Me.EMAIL)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.USER_SURNAME)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.USER_NAME)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ID_TIMESTAMP)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ID)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.UpdateAccount)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CavplusAccount"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cavplus Account"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents UpdateAccount As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ID As System.Windows.Forms.TextBox
    Friend WithEvents ID_TIMESTAMP As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents USER_NAME As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents USER_SURNAME As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents EMAIL As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents USER_SOLVANEX As System.Windows.Forms.CheckBox
    Friend WithEvents USER_ADMINISTRATOR As System.Windows.Forms.CheckBox
    Friend WithEvents USER_VIEWER As System.Windows.Forms.CheckBox
    Friend WithEvents USERNAME As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PASSWORD As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents SOLVANEX_DEPARTMENT As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents SOLVANEX_OFFICE As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents SUPPLIER_DEPARTMENT As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents NOTE As System.Windows.Forms.TextBox
    Friend WithEvents NEW_PASSWORD As System.Windows.Forms.TextBox
    Friend WithEvents NEW_PASSWORDlabel As System.Windows.Forms.Label
    Friend WithEvents ExitButton As System.Windows.Forms.Button
End Class
End Namespace
