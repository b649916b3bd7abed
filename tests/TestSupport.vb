Imports System.IO
Imports System.Threading
Imports System.Data.SQLite
Imports C1.Win.C1TrueDBGrid
Imports CavplusENTERPRISE

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' What every test needs: a UI thread, an answer for the program's message boxes, a fresh user folder
' and project, and a user signed in the way CavplusLogin.OK_Click does after its licence block.
Public Module TestSupport

    ' Messages shown while the current test ran (text of each box that was answered).
    Public ReadOnly Messages As New List(Of String)
    ' Answers given to Yes/No boxes, in order; when empty, a box is answered with its default button.
    Public ReadOnly Answers As New Queue(Of DialogResult)
    ' Text typed into InputBox prompts, in order.
    Public ReadOnly Inputs As New Queue(Of String)
    ' Files chosen in open/save dialogs, in order.
    Public ReadOnly Files As New Queue(Of String)

    Private ReadOnly Gate As New Object

    ' Runs a test body on its own STA thread with a message loop; boxes and dialogs are answered.
    Public Sub OnUi(body As Action)
        SyncLock Gate
            Messages.Clear() : Answers.Clear() : Inputs.Clear() : Files.Clear()
            Dim failure As Exception = Nothing
            Dim t As New Thread(Sub()
                                    Dim timer As New System.Windows.Forms.Timer With {.Interval = 150}
                                    AddHandler timer.Tick, AddressOf AnswerDialogs
                                    timer.Start()
                                    Try
                                        body()
                                    Catch ex As Exception
                                        failure = ex
                                    Finally
                                        timer.Stop()
                                        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                            f.Dispose()
                                        Next
                                    End Try
                                End Sub)
            t.SetApartmentState(ApartmentState.STA)
            t.Start()
            If Not t.Join(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException("UI test did not end")
            If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
        End SyncLock
    End Sub

    ' Lets the message loop run for a while (events, timers, dialogs).
    Public Sub Pump(Optional ms As Integer = 300)
        Dim until As Date = Date.Now.AddMilliseconds(ms)
        While Date.Now < until
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            Dim kind As String = f.GetType().FullName
            If kind.Contains("MessageBox") Then
                Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                Messages.Add(If(text Is Nothing, "", CStr(text.GetValue(f))) & " | " & f.Text)
                Dim answer As DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
                Dim button As Button = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = answer.ToString())
                If button Is Nothing Then button = f.Controls.OfType(Of Button).First()
                button.PerformClick()
            ElseIf f.GetType() Is GetType(Form) AndAlso f.Controls.OfType(Of TextBox).Any() Then
                ' Microsoft.VisualBasic.InputBox (a plain Form: prompt label, text box, OK, Cancel)
                f.Controls.OfType(Of TextBox).First().Text = If(Inputs.Count > 0, Inputs.Dequeue(), "")
                f.Controls.OfType(Of Button).First(Function(b) b.DialogResult = DialogResult.OK OrElse b.Text = "OK").PerformClick()
            ElseIf kind.EndsWith("DialogForm") AndAlso Files.Count > 0 Then
                ' Open/Save file dialog: the file name box is the editable plain ComboBox
                Dim name As ComboBox = AllControls(f).OfType(Of ComboBox).FirstOrDefault(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.Visible AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                If name IsNot Nothing Then
                    name.Text = Files.Dequeue()
                    AllControls(f).OfType(Of Button).First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                End If
            End If
        Next
    End Sub

    Private Iterator Function AllControls(c As Control) As IEnumerable(Of Control)
        Yield c
        For Each child As Control In c.Controls
            For Each x In AllControls(child)
                Yield x
            Next
        Next
    End Function

    ' A new, empty folder for the program's per-user files, where CavplusLogin.VerifyCeConfigFolder lays it out
    ' (tests/run points HOME at a temporary folder).
    Public Function NewUserFolder() As String
        Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "/Cavplus Enterprise"
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        For Each part In {"", "/Config_Grid", "/Config_Report", "/Config_CeUser"}
            Directory.CreateDirectory(folder & part)
        Next
        Dim s = My.MySettings.Default
        s.User_MYDOCUMENT_FOLDER = folder
        s.User_MYDOCUMENT_XMLGRID_FOLDER = folder & "/Config_Grid"
        s.User_MYDOCUMENT_XMLREPORT_FOLDER = folder & "/Config_Report"
        s.User_MYDOCUMENT_DBUSERS_FOLDER = folder & "/Config_CeUser"
        s.LorsaNor_StrConn = "Data Source=" & s.User_MYDOCUMENT_DBUSERS_FOLDER & "/CE.Users.db;New=False;foreign keys=True;Version=3;"
        Return folder
    End Function

    ' Signs a user in as CavplusLogin.OK_Click does after its licence block: the users db is made when missing,
    ' the USERS row found by the encrypted name and password fills My.Settings.User_*. Returns False on no match.
    Public Function SignIn(user As String, password As String) As Boolean
        Dim s = My.MySettings.Default
        If s.User_MYDOCUMENT_DBUSERS_FOLDER Is Nothing Then NewUserFolder()
        s.User_SOLVANEX = False : s.User_ADMIN = False : s.User_VIEWER = False
        If Not File.Exists(s.User_MYDOCUMENT_DBUSERS_FOLDER & "/CE.Users.db") Then
            Users_Management.CreateUsersDB(s.User_MYDOCUMENT_DBUSERS_FOLDER, "CE.Users.db")
            Users_Management.UsersListUpdate(s.User_MYDOCUMENT_DBUSERS_FOLDER, "CE.Users.db")
            Users_Management.UsersEncrypt(s.User_MYDOCUMENT_DBUSERS_FOLDER, "CE.Users.db", s.CavplusE_CryptoKEY)
        End If
        Using connection As New SQLiteConnection(s.LorsaNor_StrConn)
            connection.Open()
            Dim adapter As New SQLiteDataAdapter("SELECT * FROM USERS WHERE USERNAME = @USERNAME AND PASSWORD = @PASSWORD;", connection)
            adapter.SelectCommand.Parameters.AddWithValue("@USERNAME", Crypto_Management.Encrypt(user, s.CavplusE_CryptoKEY))
            adapter.SelectCommand.Parameters.AddWithValue("@PASSWORD", Crypto_Management.Encrypt(password, s.CavplusE_CryptoKEY))
            Dim users As New DataTable
            adapter.Fill(users)
            If users.Rows.Count = 0 Then Return False
            Dim row As DataRow = users.Rows(0)
            s.User_NAME = row("USERNAME") : s.User_PASS = row("PASSWORD") : s.User_EMAIL = row("EMAIL")
            If Not IsDBNull(row("USER_SOLVANEX")) Then s.User_SOLVANEX = row("USER_SOLVANEX")
            If Not IsDBNull(row("USER_ADMINISTRATOR")) Then s.User_ADMIN = row("USER_ADMINISTRATOR")
            If Not IsDBNull(row("USER_VIEWER")) Then s.User_VIEWER = row("USER_VIEWER")
            If Not IsDBNull(row("USER_LIMITED_PROJECT")) Then s.USER_LIMITED_PROJECT = row("USER_LIMITED_PROJECT")
            If Not IsDBNull(row("SOLVANEX_DEPARTMENT")) Then s.User_SOLVANEX_DEPARTMENT = row("SOLVANEX_DEPARTMENT")
            If Not IsDBNull(row("PROJECT_ACCESSIBLE")) Then s.User_PROJECT_ACCESSIBLE = row("PROJECT_ACCESSIBLE")
        End Using
        PdfFontResolver.Register()
        Return True
    End Function

    ' Signs in as the administrator of a new install and opens the main window, as the login does.
    Public Function OpenMainWindow() As CavplusE
        NewUserFolder()
        If Not SignIn("ADMIN", "CE2020") Then Throw New Exception("ADMIN could not sign in")
        Dim main As CavplusE = My.MyProject.Forms.CavplusE
        main.Show()
        Pump()
        Return main
    End Function

    ' A new project file made by Db_Management.CreateDB and opened by CavplusE.LoadDocument, as App menu > New does
    ' once its save dialog has a name. Returns the file's path.
    Public Function NewProject(main As CavplusE, Optional name As String = "Plant.cavdb") As String
        Dim folder As String = My.MySettings.Default.User_MYDOCUMENT_FOLDER & "/Projects"
        Directory.CreateDirectory(folder)
        CavplusE_db.Db_Management.CreateDB(folder, name)
        main.LoadDocument(folder & "/" & name)
        Pump()
        Return folder & "/" & name
    End Function

    ' A new project with framework FW1 (AddFramework) and, unless told, FW1 selected; the messages so far are dropped.
    Public Function OpenProject(main As CavplusE, Optional [select] As Boolean = True) As String
        Dim db = NewProject(main)
        AddFramework("FW1")
        If [select] Then SelectFramework(main, "FW1")
        Messages.Clear()
        Return db
    End Function

    ' The grid layouts the login copies from the program's folder into Config_Grid (OpenMainWindow signs in after it).
    Public Sub CopyGridLayouts()
        For Each f In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "CEnterprise_Grid_*.*")
            File.Copy(f, Path.Combine(My.MySettings.Default.User_MYDOCUMENT_XMLGRID_FOLDER, Path.GetFileName(f)), True)
        Next
    End Sub

    ' Test data: a framework row in PROJECT_DOCUMENT and, when asked, a heading row (revision and document code) in
    ' each HEADING_TABLE_*.
    Public Sub AddFramework(framework As String, Optional withHeadings As Boolean = True, Optional language As String = "E")
        Dim db As String = My.MySettings.Default.CavplusE_PrjDB_Path_Name
        Execute(db, "INSERT INTO PROJECT_DOCUMENT (PROJECT_CONTRACT, PROJECT_AREA, PROJECT_PLANT_TYPE, PROJECT_DOCUMENT_TYPE, PROJECT_FRAMEWORK, PROJECT_CREATION_USER, PROJECT_LENGUAGE_1, PROJECT_WP_SYSTEM_PLANT, PROJECT_WP_MACRO_AREA, PROJECT_DESCRIPTION) VALUES ('C1', 'A-1', 'PUMP', 'CL-1', @f, 'ADMIN', @l, 'P01', 'PRODUCTION', 'Framework ' || @f)", "@f", framework, "@l", language)
        If Not withHeadings Then Return
        For Each t In {"HEADING_TABLE_CABLE", "HEADING_TABLE_INTERCONNECTION", "HEADING_TABLE_ROUTE", "HEADING_TABLE_CABLE_INSTALLATION", "HEADING_TABLE_REEL"}
            Execute(db, "INSERT INTO " & t & " (PROJECT_FRAMEWORK, REVISION_NUMBER, REVISION_DESCRIPTION, DOCUMENT_CODE_SOLVANEX) VALUES (@f, 'A', 'First issue', 'DOC-' || @f || '-" & t.Replace("HEADING_TABLE_", "") & "')", "@f", framework)
        Next
    End Sub

    ' Selects a framework the way a user does: Project Management > Framework, the framework's row, Select Framework.
    Public Function SelectFramework(main As CavplusE, framework As String) As ProjectManagement
        Click(main, "ProjectDocumentButton_Click")
        Dim pm As ProjectManagement = My.MyProject.Forms.ProjectManagement
        pm.C1TrueDBGrid1.Row = RowOf(pm.C1TrueDBGrid1, "PROJECT_FRAMEWORK", framework)
        Pump()
        Click(pm, "SelectFrameworkButton_Click")
        Return pm
    End Function

    ' Runs one statement with parameters given as name, value pairs.
    Public Sub Execute(dbFile As String, sql As String, ParamArray nameValues As Object())
        Using c As New SQLiteConnection("Data Source=" & dbFile & ";Version=3;New=False;")
            c.Open()
            Using cmd = c.CreateCommand()
                cmd.CommandText = sql
                For i As Integer = 0 To nameValues.Length - 2 Step 2
                    cmd.Parameters.AddWithValue(CStr(nameValues(i)), nameValues(i + 1))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ' Runs a private or Friend handler of a form the way its control's event would, with the event data given
    ' (or empty data of the kind the handler takes).
    Public Sub Click(target As Object, handler As String, Optional e As EventArgs = Nothing)
        Dim m = target.GetType().GetMethod(handler, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
        If m Is Nothing Then Throw New MissingMethodException(target.GetType().Name, handler)
        m.Invoke(target, New Object() {target, If(e, Activator.CreateInstance(m.GetParameters()(1).ParameterType))})
        Pump()
    End Sub

    ' Clicks a row of a form's grid as a user does: the grid moves, then the form's MouseClick handler for it runs.
    Public Sub ClickRow(form As Form, grid As C1TrueDBGrid, row As Integer)
        grid.Row = row
        Pump()
        Click(form, grid.Name & "_MouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub

    ' Types into cells of the current row, one field after the other: stand on the cell, open its editor, type.
    Public Sub TypeCells(grid As C1TrueDBGrid, ParamArray fieldValues As String())
        For i As Integer = 0 To fieldValues.Length - 2 Step 2
            grid.Col = grid.Columns.IndexOf(fieldValues(i))
            grid.BeginEdit(True)
            grid.Columns(fieldValues(i)).Text = fieldValues(i + 1)
        Next
        Pump(50)
    End Sub

    ' Index of the grid row whose field holds the value (-1 when none does).
    Public Function RowOf(grid As C1TrueDBGrid, field As String, value As String) As Integer
        For r As Integer = 0 To grid.Rows.Count - 1
            If Convert.ToString(grid.Item(r, field)) = value Then Return r
        Next
        Return -1
    End Function

    ' Rows of a query on an SQLite file.
    Public Function Query(dbFile As String, sql As String) As DataTable
        Using c As New SQLiteConnection("Data Source=" & dbFile & ";Version=3;New=False;")
            c.Open()
            Dim t As New DataTable
            Using a As New SQLiteDataAdapter(sql, c)
                a.Fill(t)
            End Using
            Return t
        End Using
    End Function

    ' Rows of a query on an SQLite file, one "a|b|c" string a row.
    Public Function Rows(dbFile As String, sql As String) As String()
        Return Query(dbFile, sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    ' The text of a PDF file, laid out as on its pages (pdftotext).
    Public Function PdfText(file As String) As String
        Dim p = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & file & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim text = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return text
    End Function

End Module
