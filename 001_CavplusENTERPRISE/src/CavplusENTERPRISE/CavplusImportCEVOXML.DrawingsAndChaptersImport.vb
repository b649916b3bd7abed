' Imports rows from a CavplusEVO XML project file into three database tables
' (HEADING_REFERENCE_DRAWINGS, CHAPTER_TABLE_CABLE and CHAPTER_TABLE_INTERCONNECTION) and empties
' them again, with one import handler and one delete handler per table. Each import handler loads
' the file named by the shared CevoXMLprojectNAME field and walks the RECORD elements of one
' section. It builds one INSERT per record, passes it to XMLQueryUpdate, and writes the outcome to
' a per-table log whose path is kept in the shared CevoXMLimportLOGFILE field. Failures are also
' appended to TextBox2, which collects them across imports until a delete clears it. Import and
' delete are meant to alternate: a finished import turns its own button off, and only the matching
' delete turns it back on.
Imports C1.Win.Ribbon
Imports System.IO

Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input


Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Math
Imports System.Xml

Imports CavplusE_db

Imports LorsaNor
Imports CavplusE_Lic


Namespace CavplusENTERPRISE
Partial Public Class CavplusImportCEVOXML
    Inherits C1.Win.Ribbon.C1RibbonForm

    'XML file CavplusEvo

    'import REFERENCE_DRAWINGS in HEADING_REFERENCE_DRAWINGS
    Private Sub ImportREFERENCEDRAWINGSButton_Click(sender As Object, e As EventArgs) Handles ImportREFERENCEDRAWINGSButton.Click

        ' Both buttons go off before any work, so the DoEvents calls inside the loop cannot let a
        ' click start a second import or a delete while this one runs.
        Try
            ImportREFERENCEDRAWINGSButton.Enabled = False
            DeleteHEADINGREFERENCEDRAWINGSButton.Enabled = False

            'XML FILE (import ref electrical drawings)
            Dim xmlREFERENCEDRAWINGS As New XmlDocument
            ' The whole project file is read again on every click, so the import sees the file as
            ' it is at that moment. A missing or malformed file throws here and lands in the Catch
            ' before any log file is created.
            xmlREFERENCEDRAWINGS.Load(CevoXMLprojectNAME)

            ' get all REFERENCE_DRAWINGS nodes
            Dim nodeREFERENCEDRAWINGLIST As XmlNodeList = xmlREFERENCEDRAWINGS.SelectNodes("CavplusEVO/REFERENCE_DRAWINGS/RECORD")
            ' The bar runs from 1 to the record count, matching cnt, which also starts at 1. With
            ' no records, Maximum is 0 and setting Minimum to 1 lifts Maximum to 1, and the loop
            ' below never runs, leaving an empty log.
            ProgressBar1.Maximum = nodeREFERENCEDRAWINGLIST.Count
            ProgressBar1.Minimum = 1

            'LOGFILE (apre file.txt per log)
            CevoXMLimportLOGFILE = System.IO.Path.GetDirectoryName(CevoXMLprojectNAME) & "\" & System.IO.Path.GetFileNameWithoutExtension(CevoXMLprojectNAME) & " - XML LogFILE import [HEADING_REFERENCE_DRAWINGS].txt"
            ' The log sits beside the project file: Plant.xml gives "Plant - XML LogFILE import
            ' [HEADING_REFERENCE_DRAWINGS].txt" in the same folder. False truncates an earlier log
            ' of that name instead of appending, so the file holds only this run, and Using closes
            ' it even when a record throws.
            Using oStreamWriter As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(CevoXMLimportLOGFILE, False)

            'LOOPING FOR XML.DOC --> "record" NODE
            Dim cnt As Integer = 1
            ' Each record is inserted by its own statement, so a failure partway through leaves
            ' the earlier rows in the table.
            For Each node As XmlNode In nodeREFERENCEDRAWINGLIST
                Cursor = Cursors.WaitCursor
                ' Yields to the message loop so the cursor, progress bar and counter repaint while
                ' a long import runs.
                Application.DoEvents()

                'XML ATTRIBUTES (Project - Electrical Drawings)
                Dim strdrawing_number As String = Nothing
                Dim strdrawing_title As String = Nothing
                Dim strdrawing_note As String = Nothing
                Dim strdrawing_rev As String = Nothing

                'attributes of each RECORD node
                strdrawing_number = node.Attributes.GetNamedItem("DRAWING_NUMBER").Value
                strdrawing_title = node.Attributes.GetNamedItem("DRAWING_TITLE").Value
                strdrawing_note = node.Attributes.GetNamedItem("DRAWING_NOTE").Value
                strdrawing_rev = node.Attributes.GetNamedItem("DRAWING_REV").Value

                Dim strtbl_REFERENCEDRAWINGS As String = "HEADING_REFERENCE_DRAWINGS"
                Dim strquery_REFERENCEDRAWINGS As String = Nothing

                ' Single quotes are doubled so they survive inside the SQL literals: a title Rack
                ' 'A' wiring is written as 'Rack ''A'' wiring'. Every row is stamped with the
                ' PROJECT_FRAMEWORK held in the application settings.
                strquery_REFERENCEDRAWINGS = "INSERT INTO " & strtbl_REFERENCEDRAWINGS & " (PROJECT_FRAMEWORK,DRAWING_NUMBER,DRAWING_TITLE,DRAWING_NOTE,DRAWING_REV) VALUES ('" _
                & My.MySettings.Default.CavplusE_PrjDB_Framework & "','" & strdrawing_number.Replace("'", "''") & "','" & strdrawing_title.Replace("'", "''") & "','" & strdrawing_note.Replace("'", "''") & "','" & strdrawing_rev.Replace("'", "''") & "');"
                ' Only the Boolean from XMLQueryUpdate picks the branch. The log gets every
                ' record, TextBox2 gets only failures, and the loop carries on after a failure.
                If XMLQueryUpdate(strquery_REFERENCEDRAWINGS) = True Then
                    oStreamWriter.WriteLine("Drawing Number: " & strdrawing_number)
                    oStreamWriter.WriteLine("Drawing Title: " & strdrawing_title)
                    oStreamWriter.WriteLine("Import data successfully !" & vbCrLf)
                Else
                    oStreamWriter.WriteLine(">>>>> DATA ERROR <<<<<")
                    oStreamWriter.WriteLine("Drawing Number: " & strdrawing_number)
                    oStreamWriter.WriteLine("Drawing Title: " & strdrawing_title)
                    oStreamWriter.WriteLine("ATTENTION data not IMPORTED !!!" & vbCrLf)

                    TextBox2.AppendText(">>>>> DATA ERROR REFERENCE_DRAWINGS <<<<<" & vbCrLf)
                    TextBox2.AppendText("Drawing Number: " & strdrawing_number & vbCrLf)
                    TextBox2.AppendText("Drawing Title: " & strdrawing_title & vbCrLf)
                    TextBox2.AppendText("ATTENTION data not IMPORTED !!!" & vbCrLf & vbCrLf)
                End If

                ' Because cnt is 1 on the first record, Value stays within the bar's range and
                ' reaches Maximum on the last one; with 3 records the label reads "Record n.: 2 /
                ' 3" on the second.
                ProgressBar1.Value = cnt
                TextBox1.Text = "Record n.: " & cnt.ToString & " / " & nodeREFERENCEDRAWINGLIST.Count
                cnt = cnt + 1
                Application.DoEvents()
            Next

            End Using
            ' Comes after End Using so the log is flushed and closed before Process.Start is given
            ' its path to open.
            Process.Start(CevoXMLimportLOGFILE)

            ' The check list entry is looked up by the XML section name, not the table name; a
            ' result of -1 keeps the current selection.
            Dim idx_table_HEADINGREFERENCEDRAWINGS As Object = GetCheckListItemIndex("REFERENCE_DRAWINGS", C1CheckList1)
            If idx_table_HEADINGREFERENCEDRAWINGS <> -1 Then
                C1CheckList1.SelectedIndex = idx_table_HEADINGREFERENCEDRAWINGS
            End If

            ' After a full pass the button stays off until the matching delete turns it back on,
            ' which keeps a second run from inserting the same records again. After an exception
            ' this line is skipped and the Catch block enables the button again.
            ImportREFERENCEDRAWINGSButton.Enabled = False
            Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            ' Turns the import back on after a failure so the user can run it again; rows inserted
            ' before the error are not removed.
            ImportREFERENCEDRAWINGSButton.Enabled = True
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            ' The message and stack trace go onto the clipboard so they can be pasted elsewhere.
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = Cursors.Default
            ' Sits in Finally, so the delete is available after a full run and after a failed one
            ' alike.
            DeleteHEADINGREFERENCEDRAWINGSButton.Enabled = True

        End Try

    End Sub
    ''' <summary>
    ''' Empties the reference drawing table and re-enables its import button, the only way back to a
    ''' new import after a completed one.
    ''' </summary>
    Private Sub DeleteHEADINGREFERENCEDRAWINGSButton_Click(sender As Object, e As EventArgs) Handles DeleteHEADINGREFERENCEDRAWINGSButton.Click

        Try

            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' Clearing TextBox2 drops the failures gathered by every import so far, not only those
            ' for this table.
            TextBox2.Text = Nothing

            Dim strtbl_REFERENCEDRAWINGS As String = "HEADING_REFERENCE_DRAWINGS"
            Dim strquery_REFERENCEDRAWINGS As String = Nothing
            ' There is no WHERE clause, so every row in the table is removed, whatever its
            ' PROJECT_FRAMEWORK.
            strquery_REFERENCEDRAWINGS = "DELETE FROM " & strtbl_REFERENCEDRAWINGS & ";"
            If XMLQueryUpdate(strquery_REFERENCEDRAWINGS) = True Then

                TextBox2.AppendText(">>>>> DELETE DATA <<<<<" & vbCrLf)
                TextBox2.AppendText(strquery_REFERENCEDRAWINGS & vbCrLf)
                TextBox2.AppendText("Delete data successfully !" & vbCrLf & vbCrLf)
            End If

            ' Reached whenever no exception was thrown, whether or not XMLQueryUpdate returned
            ' True.
            ImportREFERENCEDRAWINGSButton.Enabled = True
            Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = Cursors.Default

        End Try

    End Sub

    'import CHAPTER_TABLE_CABLE in <CHAPTER_TABLE_CABLE>
    Private Sub ImportCHAPTERTableofCableButton_Click(sender As Object, e As EventArgs) Handles ImportCHAPTERTableofCableButton.Click

        ' Follows the same steps as the drawings import but reads the CAPITOLI_TABELLA_CAVI
        ' section. Unlike that import, no button is turned off before the loop.
        Try

            'XML FILE (import chapters of table of cables)
            Dim xmlCHAPTERTABLECABLE As New XmlDocument
            xmlCHAPTERTABLECABLE.Load(CevoXMLprojectNAME)

            ' get all CAPITOLI_TABELLA_CAVI nodes
            Dim nodeCHAPTERTABLECABLELIST As XmlNodeList = xmlCHAPTERTABLECABLE.SelectNodes("CavplusEVO/CAPITOLI_TABELLA_CAVI/RECORD")
            ProgressBar1.Maximum = nodeCHAPTERTABLECABLELIST.Count
            ProgressBar1.Minimum = 1

            'LOGFILE (apre file.txt per log)
            CevoXMLimportLOGFILE = System.IO.Path.GetDirectoryName(CevoXMLprojectNAME) & "\" & System.IO.Path.GetFileNameWithoutExtension(CevoXMLprojectNAME) & " - XML LogFILE import [CHAPTER_TABLE_CABLE].txt"
            Using oStreamWriter As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(CevoXMLimportLOGFILE, False)

            'LOOPING FOR XML.DOC --> "record" NODE
            Dim cnt As Integer = 1
            For Each node As XmlNode In nodeCHAPTERTABLECABLELIST
                Cursor = Cursors.WaitCursor
                Application.DoEvents()

                'XML ATTRIBUTES (Project - Chapters of table of cables)
                Dim strquadro As String = Nothing
                Dim strcapitolo As String = Nothing

                'attributes of each RECORD node
                strquadro = node.Attributes.GetNamedItem("QUADRO").Value
                strcapitolo = node.Attributes.GetNamedItem("CAPITOLO").Value

                Dim strtbl_CHAPTERTABLECABLE As String = "CHAPTER_TABLE_CABLE"
                Dim strquery_CHAPTERTABLECABLE As String = Nothing

                ' Quotes are doubled as in the drawings import: a board named X'1 is written as
                ' 'X''1'.
                strquery_CHAPTERTABLECABLE = "INSERT INTO " & strtbl_CHAPTERTABLECABLE & " (PROJECT_FRAMEWORK,CABLE_REFERENCE_BOARD,CHAPTER_NUMBER) VALUES ('" _
                & My.MySettings.Default.CavplusE_PrjDB_Framework & "','" & strquadro.Replace("'", "''") & "','" & strcapitolo.Replace("'", "''") & "');"
                If XMLQueryUpdate(strquery_CHAPTERTABLECABLE) = True Then
                    oStreamWriter.WriteLine("Cable Reference Board: " & strquadro)
                    oStreamWriter.WriteLine("Chapter Number: " & strcapitolo)
                    oStreamWriter.WriteLine("Import data successfully !" & vbCrLf)
                Else
                    oStreamWriter.WriteLine(">>>>> DATA ERROR <<<<<")
                    oStreamWriter.WriteLine("Cable Reference Board: " & strquadro)
                    oStreamWriter.WriteLine("Chapter Number: " & strcapitolo)
                    oStreamWriter.WriteLine("ATTENTION data not IMPORTED !!!" & vbCrLf)

                    TextBox2.AppendText(">>>>> DATA ERROR CAPITOLI_TABELLA_CAVI <<<<<" & vbCrLf)
                    TextBox2.AppendText("Cable Reference Board: " & strquadro & vbCrLf)
                    TextBox2.AppendText("Chapter Number: " & strcapitolo & vbCrLf)
                    TextBox2.AppendText("ATTENTION data not IMPORTED !!!" & vbCrLf & vbCrLf)
                End If

                ProgressBar1.Value = cnt
                TextBox1.Text = "Record n.: " & cnt.ToString & " / " & nodeCHAPTERTABLECABLELIST.Count
                cnt = cnt + 1
                Application.DoEvents()
            Next

            End Using
            Process.Start(CevoXMLimportLOGFILE)

            ' The check list is searched by the Italian section name, matching the section read
            ' above.
            Dim idx_table_TABLEOFCABLECHAPTER As Object = GetCheckListItemIndex("CAPITOLI_TABELLA_CAVI", C1CheckList1)
            If idx_table_TABLEOFCABLECHAPTER <> -1 Then
                C1CheckList1.SelectedIndex = idx_table_TABLEOFCABLECHAPTER
            End If

            ' Turned off only when the loop finishes. The Catch leaves the button as it was, which
            ' is on, since nothing disabled it earlier.
            ImportCHAPTERTableofCableButton.Enabled = False
            Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = Cursors.Default

        End Try

    End Sub
    ''' <summary>
    ''' Deletes every row of CHAPTER_TABLE_CABLE and turns its import back on; the interconnection
    ''' chapter table is not touched.
    ''' </summary>
    Private Sub DeleteCHAPTERTABLECABLEButton_Click(sender As Object, e As EventArgs) Handles DeleteCHAPTERTABLECABLEButton.Click

        Try

            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            TextBox2.Text = Nothing

            Dim strtbl_CHAPTERTABLECABLE As String = "CHAPTER_TABLE_CABLE"
            Dim strquery_CHAPTERTABLECABLE As String = Nothing
            strquery_CHAPTERTABLECABLE = "DELETE FROM " & strtbl_CHAPTERTABLECABLE & ";"
            If XMLQueryUpdate(strquery_CHAPTERTABLECABLE) = True Then

                TextBox2.AppendText(">>>>> DELETE DATA <<<<<" & vbCrLf)
                TextBox2.AppendText(strquery_CHAPTERTABLECABLE & vbCrLf)
                TextBox2.AppendText("Delete data successfully !" & vbCrLf & vbCrLf)
            End If

            ImportCHAPTERTableofCableButton.Enabled = True
            Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = Cursors.Default

        End Try

    End Sub
    'import CHAPTER_TABLE_INTERCONNECTION in <CHAPTER_TABLE_INTERCONNECTION>
    Private Sub ImportCHAPTERTableofInterconnectionButton_Click(sender As Object, e As EventArgs) Handles ImportCHAPTERTableofInterconnectionButton.Click

        ' Mirrors the cable chapter import with the same attributes and columns, reading
        ' CAPITOLI_TABELLA_INTERCONNESSIONI and writing CHAPTER_TABLE_INTERCONNECTION.
        Try

            'XML FILE (import chapters of table of interconnections)
            Dim xmlCHAPTERTABLEINTERCONNECTION As New XmlDocument
            xmlCHAPTERTABLEINTERCONNECTION.Load(CevoXMLprojectNAME)

            ' get all CAPITOLI_TABELLA_INTERCONNESSIONI nodes
            Dim nodeCHAPTERTABLEINTERCONNECTIONLIST As XmlNodeList = xmlCHAPTERTABLEINTERCONNECTION.SelectNodes("CavplusEVO/CAPITOLI_TABELLA_INTERCONNESSIONI/RECORD")
            ProgressBar1.Maximum = nodeCHAPTERTABLEINTERCONNECTIONLIST.Count
            ProgressBar1.Minimum = 1

            'LOGFILE (apre file.txt per log)
            CevoXMLimportLOGFILE = System.IO.Path.GetDirectoryName(CevoXMLprojectNAME) & "\" & System.IO.Path.GetFileNameWithoutExtension(CevoXMLprojectNAME) & " - XML LogFILE import [CHAPTER_TABLE_INTERCONNECTION].txt"
            Using oStreamWriter As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(CevoXMLimportLOGFILE, False)

            'LOOPING FOR XML.DOC --> "record" NODE
            Dim cnt As Integer = 1
            For Each node As XmlNode In nodeCHAPTERTABLEINTERCONNECTIONLIST
                Cursor = Cursors.WaitCursor
                Application.DoEvents()

                'XML ATTRIBUTES (Project - Chapters of table of interconnections)
                Dim strquadro As String = Nothing
                Dim strcapitolo As String = Nothing

                'attributes of each RECORD node
                strquadro = node.Attributes.GetNamedItem("QUADRO").Value
                strcapitolo = node.Attributes.GetNamedItem("CAPITOLO").Value

                Dim strtbl_CHAPTERTABLEINTERCONNECTION As String = "CHAPTER_TABLE_INTERCONNECTION"
                Dim strquery_CHAPTERTABLEINTERCONNECTION As String = Nothing

                ' The column list is identical to the cable chapter insert; only the target table
                ' differs.
                strquery_CHAPTERTABLEINTERCONNECTION = "INSERT INTO " & strtbl_CHAPTERTABLEINTERCONNECTION & " (PROJECT_FRAMEWORK,CABLE_REFERENCE_BOARD,CHAPTER_NUMBER) VALUES ('" _
                & My.MySettings.Default.CavplusE_PrjDB_Framework & "','" & strquadro.Replace("'", "''") & "','" & strcapitolo.Replace("'", "''") & "');"
                If XMLQueryUpdate(strquery_CHAPTERTABLEINTERCONNECTION) = True Then
                    oStreamWriter.WriteLine("Cable Reference Board: " & strquadro)
                    oStreamWriter.WriteLine("Chapter Number: " & strcapitolo)
                    oStreamWriter.WriteLine("Import data successfully !" & vbCrLf)
                Else
                    oStreamWriter.WriteLine(">>>>> DATA ERROR <<<<<")
                    oStreamWriter.WriteLine("Cable Reference Board: " & strquadro)
                    oStreamWriter.WriteLine("Chapter Number: " & strcapitolo)
                    oStreamWriter.WriteLine("ATTENTION data not IMPORTED !!!" & vbCrLf)

                    TextBox2.AppendText(">>>>> DATA ERROR CAPITOLI_TABELLA_INTERCONNESSIONI <<<<<" & vbCrLf)
                    TextBox2.AppendText("Cable Reference Board: " & strquadro & vbCrLf)
                    TextBox2.AppendText("Chapter Number: " & strcapitolo & vbCrLf)
                    TextBox2.AppendText("ATTENTION data not IMPORTED !!!" & vbCrLf & vbCrLf)
                End If

                ProgressBar1.Value = cnt
                TextBox1.Text = "Record n.: " & cnt.ToString & " / " & nodeCHAPTERTABLEINTERCONNECTIONLIST.Count
                cnt = cnt + 1
                Application.DoEvents()
            Next

            End Using
            Process.Start(CevoXMLimportLOGFILE)

            Dim idx_table_TABLEOFINTERCONNECTIONCHAPTER As Object = GetCheckListItemIndex("CAPITOLI_TABELLA_INTERCONNESSIONI", C1CheckList1)
            If idx_table_TABLEOFINTERCONNECTIONCHAPTER <> -1 Then
                C1CheckList1.SelectedIndex = idx_table_TABLEOFINTERCONNECTIONCHAPTER
            End If

            ' As with the cable chapters, only a completed loop turns the button off, and only the
            ' matching delete turns it back on.
            ImportCHAPTERTableofInterconnectionButton.Enabled = False
            Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = Cursors.Default

        End Try

    End Sub
    ''' <summary>
    ''' Deletes every row of CHAPTER_TABLE_INTERCONNECTION, clears the shared failure report and
    ''' re-enables this table's import.
    ''' </summary>
    Private Sub DeleteCHAPTERTABLEINTERCONNECTIONButton_Click(sender As Object, e As EventArgs) Handles DeleteCHAPTERTABLEINTERCONNECTIONButton.Click

        Try

            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            TextBox2.Text = Nothing

            Dim strtbl_CHAPTERTABLEINTERCONNECTION As String = "CHAPTER_TABLE_INTERCONNECTION"
            Dim strquery_CHAPTERTABLEINTERCONNECTION As String = Nothing
            strquery_CHAPTERTABLEINTERCONNECTION = "DELETE FROM " & strtbl_CHAPTERTABLEINTERCONNECTION & ";"
            If XMLQueryUpdate(strquery_CHAPTERTABLEINTERCONNECTION) = True Then

                TextBox2.AppendText(">>>>> DELETE DATA <<<<<" & vbCrLf)
                TextBox2.AppendText(strquery_CHAPTERTABLEINTERCONNECTION & vbCrLf)
                TextBox2.AppendText("Delete data successfully !" & vbCrLf & vbCrLf)
            End If

            ImportCHAPTERTableofInterconnectionButton.Enabled = True
            Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Copies the gathered failures and also saves them to their own file. Clipboard.SetText
    ''' rejects an empty string, so an empty report only clears the clipboard.
    ''' </summary>
    Private Sub ReportClipboardButton_Click(sender As Object, e As EventArgs) Handles ReportClipboardButton.Click

        Clipboard.Clear()
        If TextBox2.Text <> "" Then Clipboard.SetText(TextBox2.Text)
        ' The message appears before the error file below is written.
        MsgBox("Report copy to clipboard !", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")

        ' Reuses the CevoXMLimportLOGFILE field, so afterwards it holds this error report's path
        ' rather than the last import log's.
        CevoXMLimportLOGFILE = System.IO.Path.GetDirectoryName(CevoXMLprojectNAME) & "\" & System.IO.Path.GetFileNameWithoutExtension(CevoXMLprojectNAME) & " - XML LogFILE ERROR.txt"
        ' False overwrites any earlier error report. The explicit Close comes before Process.Start
        ' so the text is on disk when the file is opened.
        Dim oStreamWriter As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(CevoXMLimportLOGFILE, False)
        oStreamWriter.WriteLine(TextBox2.Text)
        oStreamWriter.Close()
        Process.Start(CevoXMLimportLOGFILE)

    End Sub

End Class
End Namespace
