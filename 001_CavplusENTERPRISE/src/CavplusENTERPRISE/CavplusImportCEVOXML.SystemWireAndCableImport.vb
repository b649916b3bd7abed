' Imports wire, wire-connection and cable master data from an XML export into the SQLite project
' database, and reports per-record results in a log file and in TextBox2. FileButton_Click must
' run first: it stores the chosen path in CevoXMLprojectNAME and lists the file's attribute-less
' element names in C1CheckList1. Each import handler reloads that file and walks the RECORD nodes
' of one section. It checks SYSTEM_WIRE or SYSTEM_WIRE_CONNECTION through a fresh connection per
' record, inserts through XMLQueryUpdate, and writes a log named after the XML file beside it. The
' connection and cable imports require matching SYSTEM_WIRE rows, so the wire import must come
' first. Each import disables its own button after a run, and the matching delete handler clears
' the tables and enables it again.
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Xml
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Namespace CavplusENTERPRISE
Partial Public Class CavplusImportCEVOXML
    Inherits C1.Win.Ribbon.C1RibbonForm

    Private Sub CavplusImportCEVOXML_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            Dim i As Integer
            For i = 0 To Application.OpenForms.Count - 1

                If Application.OpenForms(i).Name.ToString = "CavplusE" Then

                End If
            Next
            Me.Visible = False
        Catch exc As Exception
            ' Every handler reports errors the same way: a message box, then the clipboard is
            ' replaced with the message and stack trace so it can be pasted elsewhere. The Finally
            ' block puts the cursor back, so an exception never leaves the wait cursor showing.
            MsgBox(exc.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(exc.Message & vbCrLf & "Stack Trace: " & vbCrLf & exc.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Closing the form raises the FormClosed handler above, which hides it; DoEvents lets the
    ''' pending window messages run before the handler returns.
    ''' </summary>
    Private Sub ExitBtn_Click(sender As Object, e As EventArgs) Handles ExitBtn.Click
        Me.Close()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Picks the XML file, remembers its path for the import handlers, and fills C1CheckList1 by
    ''' streaming through the file once with a forward-only reader.
    ''' </summary>
    Private Sub FileButton_Click(sender As Object, e As EventArgs) Handles FileButton.Click
        Try

            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            Dim NewCevoProjectFileName As New OpenFileDialog()

            NewCevoProjectFileName.Filter = "Cavplus EVO XML file (*.xml)|*.xml"
            ' RestoreDirectory puts the process's current directory back after the dialog, so
            ' browsing does not shift relative paths used elsewhere.
            NewCevoProjectFileName.RestoreDirectory = True
            If NewCevoProjectFileName.ShowDialog() = Windows.Forms.DialogResult.OK Then
                CevoProjectTextBox.Text = NewCevoProjectFileName.FileName
                ' This path is the only link to the import handlers: each of them reloads the file
                ' from it rather than reusing this reader.
                CevoXMLprojectNAME = NewCevoProjectFileName.FileName
            Else
                ' Cancelling leaves the previous path and list untouched; the Finally block still
                ' resets the cursor.
                Exit Sub
            End If

            ' Dichiara l'XmlTextReader  
            Using currentReader As New XmlTextReader(CevoXMLprojectNAME)
            ' With no resolver, external resources referenced by the file, such as a DTD, are not
            ' fetched while reading.
            currentReader.XmlResolver = Nothing

            ' Elabora lista nodi
            Do While (currentReader.Read())
                Dim nodeType As XmlNodeType
                nodeType = currentReader.NodeType
                If nodeType = XmlNodeType.Element Then

                    ' Only elements without attributes are listed, so attribute-bearing RECORD
                    ' rows are skipped and container elements remain. Every occurrence is added,
                    ' and the list is not cleared here, so a second file's names are appended
                    ' after the first file's.
                    If currentReader.AttributeCount = 0 Then
                        While currentReader.MoveToNextAttribute
                            MsgBox(currentReader.Value)
                        End While
                        C1CheckList1.Items.Add(CType(currentReader.Name, String))
                    End If

                End If
            Loop
            End Using

            ' Reached only when the whole file was read without an exception; a parse error jumps
            ' to the Catch and the panel keeps its previous state.
            C1SplitterPanel2.Enabled = True

            Cursor = Cursors.Default
            Application.DoEvents()

        Catch exc As Exception
            MsgBox(exc.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(exc.Message & vbCrLf & "Stack Trace: " & vbCrLf & exc.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Function XMLQueryUpdate(CE_XML_Query As String, ParamArray CE_XML_Values() As String)
        Try
            Using CavplusE_conn As New SQLite.SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            CavplusE_conn.Open()
            Dim CavplusE_cmd As SQLite.SQLiteCommand
            CavplusE_cmd = CavplusE_conn.CreateCommand
            Dim CE_SQLcmd As String
            CE_SQLcmd = CE_XML_Query
            CavplusE_cmd.CommandText = CE_SQLcmd
            For p As Integer = 0 To CE_XML_Values.Length - 1
                ' For example, XMLQueryUpdate(sql, "W1", "Red") binds @p0 = "W1" and @p1 = "Red".
                CavplusE_cmd.Parameters.AddWithValue("@p" & p.ToString, CE_XML_Values(p))
            Next
            CavplusE_cmd.ExecuteNonQuery()
            If Not IsNothing(CavplusE_conn) Then
                CavplusE_conn.Close()
            End If
            Return True
            End Using

        Catch exc As Exception
            MsgBox(exc.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(exc.Message & vbCrLf & "Stack Trace: " & vbCrLf & exc.StackTrace)
            ' On failure nothing has been written, and the caller sees False and skips its success
            ' output.
            Return False
        Finally
            ' Resetting the cursor here means a call made inside an import loop drops the wait
            ' cursor, which is why those loops set WaitCursor again at the start of each record.
            Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Linear search for the first item whose value text equals the given string exactly. It
    ''' returns its index as a boxed Integer, or -1 when nothing matches or the list is empty.
    ''' </summary>
    Private Function GetCheckListItemIndex(ByVal value As String, ByVal checkList As C1.Win.TreeView.C1CheckList) As Object
        Try
            Dim index As Integer = -1
            For i As Integer = 0 To checkList.Items.Count - 1

                ' An item whose Value is Nothing makes ToString throw; the Catch then reports it
                ' and returns -1.
                If checkList.Items.Item(i).Value.ToString.Equals(value) Then
                    index = i
                    Exit For
                End If
            Next
            Return index

        Catch exc As Exception
            MsgBox(exc.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(exc.Message & vbCrLf & "Stack Trace: " & vbCrLf & exc.StackTrace)
            Return -1
        Finally
            Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Imports section ANAGRAFICA_FILI_1 into SYSTEM_WIRE. A record is inserted only when its
    ''' CODICE_FILO is not already stored as a WIRE_CODE; otherwise it is reported as a data error.
    ''' </summary>
    Private Sub ImportSYSTEMWIRECodeButton_Click(sender As Object, e As EventArgs) Handles ImportSYSTEMWIRECodeButton.Click
        Try

            Dim SELECTedNode As Xml.XmlNode
            ' The whole file is loaded into a DOM here, so CevoXMLprojectNAME must already hold
            ' the path chosen in FileButton_Click; Load throws into the Catch when no usable path
            ' is set.
            Dim CevoXmlDoc As New Xml.XmlDocument()

            ' Load the XML file in the document model
            CevoXmlDoc.Load(CevoXMLprojectNAME)

            Dim CevoXMLnodeList As Xml.XmlNodeList


            ' The path is relative to the document node, so the root element must be CavplusEVO;
            ' only RECORD children of this one section are returned.
            CevoXMLnodeList = CevoXmlDoc.SelectNodes("CavplusEVO/ANAGRAFICA_FILI_1/RECORD")

            ' Maximum is set before Minimum. With 10 records the bar spans 1..10 and nodecounter
            ' fills it exactly. With 0 records, raising Minimum to 1 lifts Maximum to 1 and the
            ' loop never runs.
            ProgressBar1.Maximum = CevoXMLnodeList.Count
            ProgressBar1.Minimum = 1

            ' For a file C:\Data\Prj.xml this gives C:\Data\Prj - XML LogFILE import
            ' [SYSTEM_WIRE].txt.
            CevoXMLimportLOGFILE = System.IO.Path.GetDirectoryName(CevoXMLprojectNAME) & "\" & System.IO.Path.GetFileNameWithoutExtension(CevoXMLprojectNAME) & " - XML LogFILE import [SYSTEM_WIRE].txt"

            ' Append is False, so each run overwrites the log left by the previous run of this
            ' import.
            Using objWriter As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(CevoXMLimportLOGFILE, False)
            '------------
            Dim nodecounter As Integer = 1
            For Each SELECTedNode In CevoXMLnodeList
                Cursor = Cursors.WaitCursor
                Application.DoEvents()

                ' Rilevamento dati dal nodo XML
                Dim XML_CODICE_FILO As String = Nothing
                Dim XML_DESCRIZIONE As String = Nothing

                ' GetNamedItem returns Nothing for a missing attribute, so .Value then throws. The
                ' Catch stops the whole import at that record, while the Using block still closes
                ' the log.
                XML_CODICE_FILO = SELECTedNode.Attributes.GetNamedItem("CODICE_FILO").Value
                XML_DESCRIZIONE = SELECTedNode.Attributes.GetNamedItem("DESCRIZIONE").Value

                ' Verifica esistenza dato in DB
                Dim Tabella_DB As String = "SYSTEM_WIRE"
                Dim Chiave_DB As String = "WIRE_CODE"
                Dim Chiave_VALORE As String = XML_CODICE_FILO
                Dim conn As New SQLite.SQLiteConnection()
                conn.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                conn.Open()
                ' Only the looked-up value is a parameter; the table and column names come from
                ' the constants above.
                Dim sql As String = "SELECT * FROM " & Tabella_DB & " WHERE " & Chiave_DB & " = @Chiave_VALORE ;"
                Dim ds As New DataSet
                Dim da As New SQLite.SQLiteDataAdapter(sql, conn)
                da.SelectCommand.Parameters.AddWithValue("@Chiave_VALORE", Chiave_VALORE)
                Dim ScrivoComando As New SQLite.SQLiteCommandBuilder(da)
                da.Fill(ds, "Tmp_" & Tabella_DB)
                ' Count - 1 = -1 means zero matching rows. If the file holds code W1 twice, the
                ' first W1 is inserted and the second finds that row and is reported as a data
                ' error.
                If ds.Tables("Tmp_" & Tabella_DB).Rows.Count - 1 = -1 Then
                    ' Inserisci il dato
                    Dim SQLcmd As String = Nothing
                    SQLcmd = "INSERT INTO " & Tabella_DB & " (WIRE_CODE,WIRE_DESCRIPTION) VALUES (@p0,@p1);"
                    ' The insert runs on XMLQueryUpdate's own connection while conn is still open.
                    ' If it fails, only the error box appears and nothing is logged for this
                    ' record.
                    If XMLQueryUpdate(SQLcmd, XML_CODICE_FILO, XML_DESCRIZIONE) = True Then
                        ' log file
                        objWriter.WriteLine("Wire Code: " & XML_CODICE_FILO)
                        objWriter.WriteLine("Description: " & XML_DESCRIZIONE)
                        objWriter.WriteLine("Import data successfully !" & vbCrLf)
                    End If

                Else
                    ' log file
                    objWriter.WriteLine(">>>>> DATA ERROR <<<<<")
                    objWriter.WriteLine("Wire Code: " & XML_CODICE_FILO)
                    objWriter.WriteLine("Description: " & XML_DESCRIZIONE)
                    objWriter.WriteLine("ATTENTION data not IMPORTED !!!" & vbCrLf)
                    ' Report errori
                    TextBox2.AppendText(">>>>> DATA ERROR ANAGRAFICA_FILI_1 <<<<<" & vbCrLf)
                    TextBox2.AppendText("Wire Code: " & XML_CODICE_FILO & vbCrLf)
                    TextBox2.AppendText("Description: " & XML_DESCRIZIONE & vbCrLf)
                    TextBox2.AppendText("ATTENTION data not IMPORTED !!!" & vbCrLf & vbCrLf)
                End If

                ' A new connection is opened and closed for every record.
                conn.Close()
                conn.Dispose()

                '------------
                ProgressBar1.Value = nodecounter
                ' Shows progress such as "Record n.: 3 / 10".
                TextBox1.Text = ("Record n.: " & nodecounter.ToString & " / " & CevoXMLnodeList.Count)
                nodecounter += 1
                Application.DoEvents()
            Next

            objWriter.Close()
            End Using
            ' Opens the finished log with the program associated with .txt files.
            Process.Start(CevoXMLimportLOGFILE)
            ' Highlights the imported section in the list when FileButton_Click added its name.
            Dim CheckLISTindex = GetCheckListItemIndex("ANAGRAFICA_FILI_1", C1CheckList1)
            If CheckLISTindex <> -1 Then
                C1CheckList1.SelectedIndex = CheckLISTindex
            End If

            ' Reached only after a complete run; the button stays disabled until
            ' DeleteSISTEMWIREButton_Click enables it again.
            ImportSYSTEMWIRECodeButton.Enabled = False
            Cursor = Cursors.Default
            Application.DoEvents()

        Catch exc As Exception
            MsgBox(exc.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(exc.Message & vbCrLf & "Stack Trace: " & vbCrLf & exc.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Empties SYSTEM_CABLE and SYSTEM_WIRE, then seeds each with one placeholder row. Each
    ''' statement runs through XMLQueryUpdate on its own, so a failure shows its error box and the
    ''' remaining statements still run.
    ''' </summary>
    Private Sub DeleteSISTEMWIREButton_Click(sender As Object, e As EventArgs) Handles DeleteSISTEMWIREButton.Click
        Try
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            TextBox2.Text = Nothing

            ' Elimina dato in ""
            Dim Tabella_DB As String = "SYSTEM_WIRE"
            Dim SQLcmd As String = Nothing

            ' Cables are cleared before wires because cable rows carry WIRE_CODE values taken from
            ' SYSTEM_WIRE, so no cable is left pointing at a deleted wire.
            SQLcmd = "DELETE FROM SYSTEM_CABLE;"

            If XMLQueryUpdate(SQLcmd) = True Then
                TextBox2.AppendText(">>>>> DELETE DATA <<<<<" & vbCrLf)
                TextBox2.AppendText(SQLcmd & vbCrLf)
                TextBox2.AppendText("Delete data successfully !" & vbCrLf & vbCrLf)
            End If

            SQLcmd = "DELETE FROM " & Tabella_DB & ";"

            If XMLQueryUpdate(SQLcmd) = True Then
                TextBox2.AppendText(">>>>> DELETE DATA <<<<<" & vbCrLf)
                TextBox2.AppendText(SQLcmd & vbCrLf)
                TextBox2.AppendText("Delete data successfully !" & vbCrLf & vbCrLf)
            End If

            ' After this seed, an XML wire record whose code equals this placeholder is reported
            ' by the wire import as already present.
            SQLcmd = "INSERT INTO " & Tabella_DB & " (WIRE_CODE) VALUES ('CE.Sys.Wire');"

            If XMLQueryUpdate(SQLcmd) = True Then
                TextBox2.AppendText(">>>>> INSERT DATA <<<<<" & vbCrLf)
                TextBox2.AppendText(SQLcmd & vbCrLf)
                TextBox2.AppendText("Import data successfully !" & vbCrLf & vbCrLf)
            End If
            ' The placeholder cable points at the placeholder wire inserted just before, so the
            ' wire insert must come first.
            SQLcmd = "INSERT INTO SYSTEM_CABLE (CABLE_CODE,CABLE_SECTION,CABLE_TYPE,CABLE_DIAMETER,WIRE_CODE) VALUES ('CE.Sys.Cable','Ce.Sys.Section','Ce.Sys.Type',0,'CE.Sys.Wire');"

            If XMLQueryUpdate(SQLcmd) = True Then
                TextBox2.AppendText(">>>>> INSERT DATA <<<<<" & vbCrLf)
                TextBox2.AppendText(SQLcmd & vbCrLf)
                TextBox2.AppendText("Import data successfully !" & vbCrLf & vbCrLf)
            End If

            ' Re-arms only the wire import, which the previous import run disabled.
            ImportSYSTEMWIRECodeButton.Enabled = True
            Cursor = Cursors.Default
            Application.DoEvents()

        Catch exc As Exception
            MsgBox(exc.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(exc.Message & vbCrLf & "Stack Trace: " & vbCrLf & exc.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Imports section ANAGRAFICA_FILI_2 into SYSTEM_WIRE_CONNECTION. This is the reverse of the
    ''' wire import: a record is inserted only when SYSTEM_WIRE already holds the same wire, so the
    ''' wire import must have run first.
    ''' </summary>
    Private Sub ImportSYSTEMWIRECodeConnectionButton_Click(sender As Object, e As EventArgs) Handles ImportSYSTEMWIRECodeConnectionButton.Click
        Try

            Dim SELECTedNode As Xml.XmlNode
            Dim CevoXmlDoc As New Xml.XmlDocument()

            ' Load the XML file in the document model
            CevoXmlDoc.Load(CevoXMLprojectNAME)

            Dim CevoXMLnodeList As Xml.XmlNodeList

            CevoXMLnodeList = CevoXmlDoc.SelectNodes("CavplusEVO/ANAGRAFICA_FILI_2/RECORD")

            ProgressBar1.Maximum = CevoXMLnodeList.Count
            ProgressBar1.Minimum = 1

            CevoXMLimportLOGFILE = System.IO.Path.GetDirectoryName(CevoXMLprojectNAME) & "\" & System.IO.Path.GetFileNameWithoutExtension(CevoXMLprojectNAME) & " - XML LogFILE import [SYSTEM_WIRE_CONNECTION].txt"

            Using objWriter As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(CevoXMLimportLOGFILE, False)
            '------------
            Dim nodecounter As Integer = 1
            For Each SELECTedNode In CevoXMLnodeList
                Cursor = Cursors.WaitCursor
                Application.DoEvents()

                ' Rilevamento dati dal nodo XML
                Dim XML_CODICE_FILO As String = Nothing
                Dim XML_DESCRIZIONE As String = Nothing
                Dim XML_FILO As String = Nothing

                ' All three attributes are required; a missing one aborts the import at this
                ' record, as in the wire import.
                XML_CODICE_FILO = SELECTedNode.Attributes.GetNamedItem("CODICE_FILO").Value
                XML_DESCRIZIONE = SELECTedNode.Attributes.GetNamedItem("DESCRIZIONE").Value
                XML_FILO = SELECTedNode.Attributes.GetNamedItem("FILO").Value

                ' Verifica esistenza dato in DB
                Dim Tabella_DB As String = "SYSTEM_WIRE_CONNECTION"
                Dim conn As New SQLite.SQLiteConnection()
                conn.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                conn.Open()
                ' Both code and description must match one SYSTEM_WIRE row. If SYSTEM_WIRE has W1
                ' with description Blue and the record says W1 with Red, it is rejected.
                Dim sql As String = "SELECT * FROM SYSTEM_WIRE WHERE WIRE_CODE = @p0 AND WIRE_DESCRIPTION = @p1 ;"
                Dim ds As New DataSet
                Dim da As New SQLite.SQLiteDataAdapter(sql, conn)
                da.SelectCommand.Parameters.AddWithValue("@p0", XML_CODICE_FILO)
                da.SelectCommand.Parameters.AddWithValue("@p1", XML_DESCRIZIONE)
                Dim ScrivoComando As New SQLite.SQLiteCommandBuilder(da)
                ' The name given to Fill only labels the DataSet table; the query itself reads
                ' SYSTEM_WIRE.
                da.Fill(ds, "Tmp_" & Tabella_DB)
                ' At least one matching row allows the insert. SYSTEM_WIRE_CONNECTION itself is
                ' not checked, so two records with the same code and FILO are both inserted.
                If ds.Tables("Tmp_" & Tabella_DB).Rows.Count - 1 <> -1 Then
                    ' Inserisci il dato
                    Dim SQLcmd As String = Nothing
                    ' FILO is stored as CONNECTION_NAME; the description is used only for the
                    ' lookup and the log.
                    SQLcmd = "INSERT INTO " & Tabella_DB & " (WIRE_CODE,CONNECTION_NAME) VALUES (@p0,@p1);"
                    If XMLQueryUpdate(SQLcmd, XML_CODICE_FILO, XML_FILO) = True Then
                        ' log file
                        objWriter.WriteLine("Wire Code: " & XML_CODICE_FILO)
                        objWriter.WriteLine("Description: " & XML_DESCRIZIONE)
                        objWriter.WriteLine("Connection Name: " & XML_FILO)
                        objWriter.WriteLine("Import data successfully !" & vbCrLf)
                    End If
                Else
                    ' log file
                    objWriter.WriteLine(">>>>> DATA ERROR <<<<<")
                    objWriter.WriteLine("Wire Code: " & XML_CODICE_FILO)
                    objWriter.WriteLine("Description: " & XML_DESCRIZIONE)
                    objWriter.WriteLine("Connection Name: " & XML_FILO)
                    objWriter.WriteLine("ATTENTION data not IMPORTED !!!" & vbCrLf)
                    ' Report errori
                    TextBox2.AppendText(">>>>> DATA ERROR ANAGRAFICA_FILI_2 <<<<<" & vbCrLf)
                    TextBox2.AppendText("Wire Code: " & XML_CODICE_FILO & vbCrLf)
                    TextBox2.AppendText("Description: " & XML_DESCRIZIONE & vbCrLf)
                    TextBox2.AppendText("Connection Name: " & XML_FILO & vbCrLf)
                    TextBox2.AppendText("ATTENTION data not IMPORTED !!!" & vbCrLf & vbCrLf)
                End If

                conn.Close()
                conn.Dispose()

                '------------
                ProgressBar1.Value = nodecounter
                TextBox1.Text = ("Record n.: " & nodecounter.ToString & " / " & CevoXMLnodeList.Count)
                nodecounter += 1
                Application.DoEvents()
            Next

            objWriter.Close()
            End Using
            Process.Start(CevoXMLimportLOGFILE)
            Dim CheckLISTindex = GetCheckListItemIndex("ANAGRAFICA_FILI_2", C1CheckList1)
            If CheckLISTindex <> -1 Then
                C1CheckList1.SelectedIndex = CheckLISTindex
            End If

            ' Stays disabled until DeleteSISTEMWIRECONNECTIONButton_Click enables it again.
            ImportSYSTEMWIRECodeConnectionButton.Enabled = False
            Cursor = Cursors.Default
            Application.DoEvents()

        Catch exc As Exception
            MsgBox(exc.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(exc.Message & vbCrLf & "Stack Trace: " & vbCrLf & exc.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Empties SYSTEM_WIRE_CONNECTION only and re-arms its import; wires and cables are left as
    ''' they are.
    ''' </summary>
    Private Sub DeleteSISTEMWIRECONNECTIONButton_Click(sender As Object, e As EventArgs) Handles DeleteSISTEMWIRECONNECTIONButton.Click
        Try
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            TextBox2.Text = Nothing

            ' Elimina dato in ""
            Dim Tabella_DB As String = "SYSTEM_WIRE_CONNECTION"
            Dim SQLcmd As String = Nothing

            SQLcmd = "DELETE FROM " & Tabella_DB & ";"

            If XMLQueryUpdate(SQLcmd) = True Then
                TextBox2.AppendText(">>>>> DELETE DATA <<<<<" & vbCrLf)
                TextBox2.AppendText(SQLcmd & vbCrLf)
                TextBox2.AppendText("Delete data successfully !" & vbCrLf & vbCrLf)
            End If

            ImportSYSTEMWIRECodeConnectionButton.Enabled = True
            Cursor = Cursors.Default
            Application.DoEvents()

        Catch exc As Exception
            MsgBox(exc.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(exc.Message & vbCrLf & "Stack Trace: " & vbCrLf & exc.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Imports section ANAGRAFICA_CAVI into SYSTEM_CABLE in two passes over the same nodes, writing
    ''' to one log. Pass one inserts each cable whose wire code exists in SYSTEM_WIRE. Pass two only
    ''' reports cables whose wire code has no row in SYSTEM_WIRE_CONNECTION.
    ''' </summary>
    Private Sub ImportSYSTEMCABLECodeButton_Click(sender As Object, e As EventArgs) Handles ImportSYSTEMCABLECodeButton.Click
        Try

            Dim SELECTedNode As Xml.XmlNode
            Dim CevoXmlDoc As New Xml.XmlDocument()

            ' Load the XML file in the document model
            CevoXmlDoc.Load(CevoXMLprojectNAME)

            Dim CevoXMLnodeList As Xml.XmlNodeList

            CevoXMLnodeList = CevoXmlDoc.SelectNodes("CavplusEVO/ANAGRAFICA_CAVI/RECORD")

            ProgressBar1.Maximum = CevoXMLnodeList.Count
            ProgressBar1.Minimum = 1

            CevoXMLimportLOGFILE = System.IO.Path.GetDirectoryName(CevoXMLprojectNAME) & "\" & System.IO.Path.GetFileNameWithoutExtension(CevoXMLprojectNAME) & " - XML LogFILE import [SYSTEM_CABLE].txt"

            Using objWriter As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(CevoXMLimportLOGFILE, False)
            '------------
            Dim nodecounter As Integer = 1
            For Each SELECTedNode In CevoXMLnodeList
                Cursor = Cursors.WaitCursor
                Application.DoEvents()

                ' Rilevamento dati dal nodo XML
                Dim XML_CODICE_CAVO As String = Nothing
                Dim XML_SEZIONE_CAVO As String = Nothing
                Dim XML_TIPO_CAVO As String = Nothing
                Dim XML_DIAMETRO_CAVO As String = Nothing
                Dim XML_DESCRIZIONE_CAVO1 As String = Nothing
                Dim XML_DESCRIZIONE_CAVO2 As String = Nothing
                Dim XML_DESCRIZIONE_CAVO3 As String = Nothing
                Dim XML_CODICE_FILO As String = Nothing
                Dim XML_GRUPPO_CAVO As String = Nothing
                Dim XML_GRUPPO_PREFERITO As String = Nothing

                ' All ten attributes are required; a missing one throws and ends both passes at
                ' that record.
                XML_CODICE_CAVO = SELECTedNode.Attributes.GetNamedItem("CODICE_CAVO").Value
                XML_SEZIONE_CAVO = SELECTedNode.Attributes.GetNamedItem("SEZIONE_CAVO").Value
                XML_TIPO_CAVO = SELECTedNode.Attributes.GetNamedItem("TIPO_CAVO").Value
                XML_DIAMETRO_CAVO = SELECTedNode.Attributes.GetNamedItem("DIAMETRO_CAVO").Value
                XML_DESCRIZIONE_CAVO1 = SELECTedNode.Attributes.GetNamedItem("DESCRIZIONE_CAVO1").Value
                XML_DESCRIZIONE_CAVO2 = SELECTedNode.Attributes.GetNamedItem("DESCRIZIONE_CAVO2").Value
                XML_DESCRIZIONE_CAVO3 = SELECTedNode.Attributes.GetNamedItem("DESCRIZIONE_CAVO3").Value
                XML_CODICE_FILO = SELECTedNode.Attributes.GetNamedItem("CODICE_FILO").Value
                XML_GRUPPO_CAVO = SELECTedNode.Attributes.GetNamedItem("GRUPPO_CAVO").Value
                XML_GRUPPO_PREFERITO = SELECTedNode.Attributes.GetNamedItem("GRUPPO_PREFERITO").Value

                ' Verifica esistenza dato in DB
                Dim Tabella_DB As String = "SYSTEM_CABLE"
                Dim Chiave_DB As String = "WIRE_CODE"
                Dim Chiave_VALORE As String = XML_CODICE_FILO
                Dim conn As New SQLite.SQLiteConnection()
                conn.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                conn.Open()
                ' The lookup goes to SYSTEM_WIRE even though Tabella_DB is SYSTEM_CABLE;
                ' Tabella_DB only names the DataSet table and the insert target.
                Dim sql As String = "SELECT * FROM SYSTEM_WIRE WHERE " & Chiave_DB & " = @Chiave_VALORE ;"
                Dim ds As New DataSet
                Dim da As New SQLite.SQLiteDataAdapter(sql, conn)
                da.SelectCommand.Parameters.AddWithValue("@Chiave_VALORE", Chiave_VALORE)
                Dim ScrivoComando As New SQLite.SQLiteCommandBuilder(da)
                da.Fill(ds, "Tmp_" & Tabella_DB)
                ' At least one wire row allows the insert. Existing cable codes are not checked,
                ' so a repeated CODICE_CAVO is inserted again.
                If ds.Tables("Tmp_" & Tabella_DB).Rows.Count - 1 <> -1 Then
                    ' Inserisci il dato
                    Dim SQLcmd As String = Nothing
                    SQLcmd = "INSERT INTO " & Tabella_DB & " (CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CABLE_DESCRIPTION_1, CABLE_DESCRIPTION_2, CABLE_DESCRIPTION_3, WIRE_CODE, GROUP_CABLE, GROUP_FAVOURITE) VALUES (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9);"
                    ' Argument order must follow @p0..@p9 in the column list above. The diameter
                    ' is bound as a string like every other value.
                    If XMLQueryUpdate(SQLcmd, XML_CODICE_CAVO, XML_SEZIONE_CAVO, XML_TIPO_CAVO, XML_DIAMETRO_CAVO, XML_DESCRIZIONE_CAVO1, XML_DESCRIZIONE_CAVO2, XML_DESCRIZIONE_CAVO3, XML_CODICE_FILO, XML_GRUPPO_CAVO, XML_GRUPPO_PREFERITO) = True Then
                        ' log file
                        objWriter.WriteLine("Cable Code:" & XML_CODICE_CAVO)
                        objWriter.WriteLine("Import data successfully !" & vbCrLf)
                    End If
                Else
                    ' log file
                    objWriter.WriteLine(">>>>> DATA ERROR <<<<<")
                    objWriter.WriteLine("Cable Code: " & XML_CODICE_CAVO)
                    ' The rejected wire code is appended directly after the text, with no
                    ' separator.
                    objWriter.WriteLine("System Wire Code NOT PRESENT ..." & XML_CODICE_FILO)
                    objWriter.WriteLine("ATTENTION data not IMPORTED !!!" & vbCrLf)
                    ' Report errori
                    TextBox2.AppendText(">>>>> DATA ERROR ANAGRAFICA_CAVI <<<<<" & vbCrLf)
                    TextBox2.AppendText("Cable Code: " & XML_CODICE_CAVO & vbCrLf)
                    TextBox2.AppendText("System Wire Code NOT PRESENT ..." & XML_CODICE_FILO & vbCrLf)
                    TextBox2.AppendText("ATTENTION data not IMPORTED !!!" & vbCrLf & vbCrLf)
                End If

                conn.Close()
                conn.Dispose()

                '------------
                ProgressBar1.Value = nodecounter
                TextBox1.Text = ("Record n.: " & nodecounter.ToString & " / " & CevoXMLnodeList.Count)
                nodecounter += 1
                Application.DoEvents()
            Next

            ' Verifica esistenza dato in DB
            nodecounter = 1
            For Each SELECTedNode In CevoXMLnodeList
                Cursor = Cursors.WaitCursor
                Application.DoEvents()

                ' Rilevamento dati dal nodo XML
                Dim XML_CODICE_CAVO As String = Nothing
                Dim XML_CODICE_FILO As String = Nothing

                XML_CODICE_CAVO = SELECTedNode.Attributes.GetNamedItem("CODICE_CAVO").Value
                XML_CODICE_FILO = SELECTedNode.Attributes.GetNamedItem("CODICE_FILO").Value

                Dim Tabella_DB As String = "SYSTEM_CABLE"
                Dim Chiave_DB As String = "WIRE_CODE"
                Dim Chiave_VALORE As String = XML_CODICE_FILO
                Dim conn As New SQLite.SQLiteConnection()
                conn.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                conn.Open()
                ' Checks whether any connection has been imported for this wire code; pass one did
                ' not look at this table.
                Dim sql As String = "SELECT * FROM SYSTEM_WIRE_CONNECTION WHERE " & Chiave_DB & " = @Chiave_VALORE ;"
                Dim ds As New DataSet
                Dim da As New SQLite.SQLiteDataAdapter(sql, conn)
                da.SelectCommand.Parameters.AddWithValue("@Chiave_VALORE", Chiave_VALORE)
                Dim ScrivoComando As New SQLite.SQLiteCommandBuilder(da)
                da.Fill(ds, "Tmp_" & Tabella_DB)

                ' Only a warning is written. A cable inserted in pass one stays in SYSTEM_CABLE;
                ' for example, cable C1 with wire W1 present in SYSTEM_WIRE but absent from
                ' SYSTEM_WIRE_CONNECTION is both inserted and flagged.
                If ds.Tables("Tmp_" & Tabella_DB).Rows.Count - 1 = -1 Then
                    ' Report errori
                    ' log file
                    objWriter.WriteLine(">>>>> DATA ERROR <<<<<")
                    objWriter.WriteLine("Cable Code:" & XML_CODICE_CAVO)
                    objWriter.WriteLine("Wire Code:" & XML_CODICE_FILO)
                    objWriter.WriteLine("ATTENTION WIRE CODE not present in SYSTEM_WIRE_CONNECTION !!!" & vbCrLf)
                    TextBox2.AppendText(">>>>> DATA ERROR ANAGRAFICA_CAVI <<<<<" & vbCrLf)
                    TextBox2.AppendText("Cable Code:" & XML_CODICE_CAVO & vbCrLf)
                    TextBox2.AppendText("Wire Code:" & XML_CODICE_FILO & vbCrLf)
                    TextBox2.AppendText("ATTENTION WIRE CODE not present in SYSTEM_WIRE_CONNECTION !!!" & vbCrLf & vbCrLf)
                End If

                conn.Close()
                conn.Dispose()

                '------------
                ProgressBar1.Value = nodecounter
                TextBox1.Text = ("Record n.: " & nodecounter.ToString & " / " & CevoXMLnodeList.Count)
                nodecounter += 1
                Application.DoEvents()
            Next
            objWriter.Close()
            End Using
            ' Opened only after both passes finish, so the log holds results from both.
            Process.Start(CevoXMLimportLOGFILE)

            Dim CheckLISTindex = GetCheckListItemIndex("ANAGRAFICA_CAVI", C1CheckList1)
            If CheckLISTindex <> -1 Then
                C1CheckList1.SelectedIndex = CheckLISTindex
            End If

            ' Disabled after a full two-pass run, so it cannot be clicked again straight away.
            ImportSYSTEMCABLECodeButton.Enabled = False
            Cursor = Cursors.Default
            Application.DoEvents()

        Catch exc As Exception
            MsgBox(exc.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(exc.Message & vbCrLf & "Stack Trace: " & vbCrLf & exc.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

End Class
End Namespace
