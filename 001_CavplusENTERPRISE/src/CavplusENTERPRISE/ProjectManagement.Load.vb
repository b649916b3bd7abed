' On load, saves the form size, binds the grid and restores its saved layout, loads
' PROJECT_DOCUMENT rows and the sorted distinct SYSTEM_PLANT values from AREAS, binds the ID
' fields, then refreshes the grid and applies user settings.
Imports System.Data.SQLite
Imports C1.C1Excel
Imports C1.Win.C1TrueDBGrid
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports CavplusE_Cry
Namespace CavplusENTERPRISE
Partial Public Class ProjectManagement
    Inherits C1.Win.Ribbon.C1RibbonForm

    Private Sub ProjectManagement_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try


            Dim w As Integer = Me.Size.Width
            Dim h As Integer = Me.Size.Height
            CE_DimW = w
            CE_DimH = h

            Me.C1TrueDBGrid1.DataSource = Me.BindingSource1
            C1TrueDBGrid1.LoadLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_ProjectManagement.xml")


            Dim Instruction As String = "SELECT * FROM PROJECT_DOCUMENT; "
            ' CE_TableName is set here and passed in, so it names the loaded table for any code
            ' that reads it later.
            CE_TableName = "PROJECT_DOCUMENT"
            Load_DataBASE(Instruction, CE_TableName)

            Instruction = "SELECT DISTINCT SYSTEM_PLANT FROM AREAS ORDER BY SYSTEM_PLANT ASC; "
            LoadAREAS(Instruction, "SYSTEM_PLANT", "AREAS")


            ' These text boxes follow the current row of BindingSource1.
            Rec_ID.DataBindings.Add("Text", BindingSource1, "ID")
            Rec_Timestamp.DataBindings.Add("Text", BindingSource1, "ID_TIMESTAMP")


            Aggiorna_Dati_Griglia()

            Settings_USER()


        Catch ex As Exception
            ' Any failure in the steps above is shown here, and its message and stack trace are
            ' copied to the clipboard.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace) ' Imposta il contenuto della clipboard
        Finally
            ' Runs whether loading succeeded or failed.
            Me.Cursor = Cursors.Default

        End Try


    End Sub


End Class
End Namespace
