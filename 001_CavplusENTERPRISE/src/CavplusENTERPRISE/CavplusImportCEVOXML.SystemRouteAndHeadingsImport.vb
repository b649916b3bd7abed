' Imports project data from an XML file into database tables, with one button per table. Each
' import handler loads the file named by the shared CevoXMLprojectNAME, walks the RECORD elements
' of one section and builds one INSERT statement per record for XMLQueryUpdate. It writes a log of
' accepted rows and then passes that log to Process.Start. Each delete handler empties the
' matching table, adds one placeholder row for the system cable and system route tables, and
' re-enables the import button, while a completed import disables its own button, so the expected
' order is delete first, then import. SQLescape and SQLnumberOrText turn attribute text into SQL
' literals, and the heading imports also rewrite two date attributes as yyyy-MM-dd.
Imports System.Xml
Imports System.IO
Imports System.Globalization

Imports C1.C1Excel
Imports System.Data.SQLite

Imports C1.Win.C1FlexGrid

Namespace CavplusENTERPRISE
Partial Public Class CavplusImportCEVOXML
    Inherits C1.Win.Ribbon.C1RibbonForm

#Region "E.V.O. XML FILEs import"

    ' doubles the single quotes of a text value placed inside an SQL string literal
    Private Shared Function SQLescape(value As String) As String
        ' A Nothing input comes back as Nothing; callers join the result with &, which treats
        ' Nothing as an empty string, so a missing value ends up as the empty literal ''.
        If value Is Nothing Then Return Nothing
        ' Only apostrophes change: O'Brien becomes O''Brien, which the SQL parser reads back as a
        ' single apostrophe inside the surrounding quotes.
        Return value.Replace("'", "''")
    End Function

    ' renders a numeric value as an SQL number literal; any other text is placed inside an SQL string literal
    Private Shared Function SQLnumberOrText(value As String) As String
        ' Receives the parsed value when TryParse succeeds; Decimal keeps the digits and scale
        ' exactly as written, with no floating-point rounding.
        Dim number As Decimal
        ' NumberStyles.Float accepts surrounding blanks, a leading sign, a decimal point and an
        ' exponent, but no thousands separator; invariant culture makes the dot the only decimal
        ' mark. So " 8 " parses, "-2.5" parses, and "8,5" fails on every machine.
        If Decimal.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, number) Then
            ' The output is also invariant, so the literal always uses a dot. Decimal keeps
            ' trailing zeros: " 8 " yields 8 and "8.50" yields 8.50.
            Return number.ToString(CultureInfo.InvariantCulture)
        End If
        ' Fallback for text that is not a number: "8,5" gives '8,5', and an empty string or
        ' Nothing gives ''. The result can therefore always be placed unquoted in a VALUES list.
        Return "'" & SQLescape(value) & "'"
    End Function

    '---------------------------------------------------------------------------------------------------------------------------------------------
    ' CALL THE ROUTINES FOR IMPORT E.V.O. XML FILEs DATABASE
    '---------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub DeleteSYSTEMCABLEButton_Click(sender As Object, e As EventArgs) Handles DeleteSYSTEMCABLEButton.Click
        ' Empties SYSTEM_CABLE and seeds it with one placeholder row. The outcome of each
        ' statement is echoed to TextBox2.
        Try

            ' The wait cursor plus DoEvents lets the cursor change paint before the database calls
            ' block the UI thread.
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' Clears the output pane so it shows only this run's statements.
            TextBox2.Text = Nothing

            Dim tableNAME As String = "SYSTEM_CABLE"

            Dim SQLstring As String = Nothing

            ' No WHERE clause, so every row of the table is removed.
            SQLstring = "DELETE FROM " & tableNAME & ";"

            ' The echo depends on XMLQueryUpdate returning True. If it returns anything else,
            ' nothing is shown, but the handler still goes on to the insert below.
            If XMLQueryUpdate(SQLstring) = True Then

                TextBox2.AppendText(">>>>> DELETE DATA <<<<<" & vbCrLf)
                TextBox2.AppendText(SQLstring & vbCrLf)
                TextBox2.AppendText("Delete data successfully !" & vbCrLf & vbCrLf)

            End If

            ' Placeholder row built from fixed text. CABLE_DIAMETER is the only numeric literal
            ' (0), and any column not listed is left to the table's own default.
            SQLstring = "INSERT INTO " & tableNAME & " (CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, WIRE_CODE) " &
                        "VALUES ('" & "CE.Sys.Cable" & "','" & "Ce.Sys.Section" & "','" & "Ce.Sys.Type" & "',0,'" & "CE.Sys.Wire" & "');"

            If XMLQueryUpdate(SQLstring) = True Then

                TextBox2.AppendText(">>>>> INSERT DATA <<<<<" & vbCrLf)
                TextBox2.AppendText(SQLstring & vbCrLf)
                TextBox2.AppendText("Import data successfully !" & vbCrLf & vbCrLf)

            End If

            ' Re-arms the cable import button. The import handlers disable their own buttons after
            ' a full run, so a delete is what allows the next import.
            ImportSYSTEMCABLECodeButton.Enabled = True

            ' The cursor is reset here for the normal path and again in Finally, which also covers
            ' the error path.
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()

        Catch ex As Exception

            ' Shared error path: the message is shown first, then the message and stack trace are
            ' put on the clipboard for pasting into a report.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            ' Clearing first makes the clipboard hold only this error text.
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally

            ' Runs after both success and error, so the cursor never stays as the wait cursor.
            Me.Cursor = System.Windows.Forms.Cursors.Default

        End Try
    End Sub
    ''' <summary>
    ''' Appends one SYSTEM_ROUTE row per RECORD under ANAGRAFICA_PERCORSI. It does not clear the
    ''' table first; that is the job of the delete route button.
    ''' </summary>
    Private Sub ImportSYSTEMROUTECodeButton_Click(sender As Object, e As EventArgs) Handles ImportSYSTEMROUTECodeButton.Click
        ' Declared outside Try so Finally can still close the log when an exception occurs
        ' part-way through.
        Dim LogFile As IO.StreamWriter = Nothing
        Try

            ' load the XML file
            Dim xmlFILE As New XmlDocument
            ' An unreadable or malformed file throws here, before the log is opened, so Finally
            ' finds LogFile still Nothing.
            xmlFILE.Load(CevoXMLprojectNAME) 'CavplusEVO

            ' select records to be imported ....
            Dim month As XmlNodeList = xmlFILE.SelectNodes("CavplusEVO/ANAGRAFICA_PERCORSI/RECORD")

            ' The bar runs from 1 to the record count, matching the 1-based counter i set in the
            ' loop. With zero records the loop body never runs.
            ProgressBar1.Maximum = month.Count()
            ProgressBar1.Minimum = 1

            ' Overwrites the shared CevoXMLimportLOGFILE field, which the Process.Start call below
            ' reads. For a project file job.xml in folder D, the log is D\job - XML LogFILE import
            ' [SYSTEM_ROUTE].txt.
            CevoXMLimportLOGFILE = Path.GetDirectoryName(CevoXMLprojectNAME) & "\" & Path.GetFileNameWithoutExtension(CevoXMLprojectNAME) & " - XML LogFILE import [SYSTEM_ROUTE].txt"
            ' False means overwrite, so each run replaces the previous log for this table instead
            ' of appending to it.
            LogFile = My.Computer.FileSystem.OpenTextFileWriter(CevoXMLimportLOGFILE, False)

            ' 1-based record counter that drives both the progress bar and the status text.
            Dim i As Integer = 1
            For Each monthNode As XmlNode In month

                ' The wait cursor is set again on each pass because DoEvents below lets other UI
                ' messages run between records.
                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()

                '<RECORD CODICE_PERCORSO="0" DIMENSIONE_PERCORSO="8" TIPO_PERCORSO="X" DESCRIZIONE_PERCORSO1="Not laid" DESCRIZIONE_PERCORSO2="" DESCRIZIONE_PERCORSO3="" GRUPPO_PERCORSO="Other" GRUPPO_PREFERITO="false"/>

                Dim ROUTECODE As String = Nothing
                Dim ROUTEDIMENSION As String = Nothing
                Dim ROUTETYPE As String = Nothing
                Dim ROUTEDESCRIPTION1 As String = Nothing
                Dim ROUTEDESCRIPTION2 As String = Nothing
                Dim ROUTEDESCRIPTION3 As String = Nothing
                Dim GROUPROUTE As String = Nothing
                Dim GROUPFAVOURITE As String = Nothing

                ' GetNamedItem returns Nothing for an absent attribute, and reading .Value then
                ' throws. Every one of these eight attributes must therefore exist, though it may
                ' be empty. A record that lacks one stops the loop in Catch, and the rows already
                ' inserted stay in the table.
                ROUTECODE = monthNode.Attributes.GetNamedItem("CODICE_PERCORSO").Value
                ROUTEDIMENSION = monthNode.Attributes.GetNamedItem("DIMENSIONE_PERCORSO").Value
                ROUTETYPE = monthNode.Attributes.GetNamedItem("TIPO_PERCORSO").Value
                ROUTEDESCRIPTION1 = monthNode.Attributes.GetNamedItem("DESCRIZIONE_PERCORSO1").Value
                ROUTEDESCRIPTION2 = monthNode.Attributes.GetNamedItem("DESCRIZIONE_PERCORSO2").Value
                ROUTEDESCRIPTION3 = monthNode.Attributes.GetNamedItem("DESCRIZIONE_PERCORSO3").Value
                GROUPROUTE = monthNode.Attributes.GetNamedItem("GRUPPO_PERCORSO").Value
                GROUPFAVOURITE = monthNode.Attributes.GetNamedItem("GRUPPO_PREFERITO").Value

                ' The table name is fixed per handler and is placed into the SQL unquoted.
                Dim tableNAME As String = "SYSTEM_ROUTE"

                ' INSERT records

                Dim SQLstring As String = Nothing
                ' Only ROUTE_DIMENSION goes through SQLnumberOrText and may be emitted unquoted. Every
                ' other value is a quoted text literal, GROUP_FAVOURITE included, so "false" is
                ' written as 'false'.
                SQLstring = "INSERT INTO " & tableNAME & " (ROUTE_CODE, ROUTE_DIMENSION, ROUTE_TYPE, ROUTE_DESCRIPTION_1, ROUTE_DESCRIPTION_2, ROUTE_DESCRIPTION_3, GROUP_ROUTE, GROUP_FAVOURITE) " &
                            "VALUES ('" & SQLescape(ROUTECODE) & "'," &
                                        SQLnumberOrText(ROUTEDIMENSION) & ",'" &
                                        SQLescape(ROUTETYPE) & "','" &
                                        SQLescape(ROUTEDESCRIPTION1) & "','" &
                                        SQLescape(ROUTEDESCRIPTION2) & "','" &
                                        SQLescape(ROUTEDESCRIPTION3) & "','" &
                                        SQLescape(GROUPROUTE) & "','" &
                                        SQLescape(GROUPFAVOURITE) & "');"

                ' Only rows that XMLQueryUpdate accepts are logged, keyed by route code. A
                ' rejected row leaves no trace in the log, and the loop continues with the next
                ' record.
                If XMLQueryUpdate(SQLstring) = True Then

                    LogFile.WriteLine("Route Code: " & ROUTECODE)
                    LogFile.WriteLine("Import data successfully !" & vbCrLf)

                End If

                ' i equals the number of records processed so far, which keeps it within the
                ' Minimum..Maximum range set before the loop. The status text reads, for example,
                ' "Record n.: 3 / 10".
                ProgressBar1.Value = i
                TextBox1.Text = "Record n.: " & CStr(i) & " / " & CStr(month.Count)
                i += 1

                ' Processes pending window messages so the progress bar and text repaint during a
                ' long import.
                Application.DoEvents()

            Next

            ' The log is closed before being handed to Process.Start, so its buffered lines are on
            ' disk when it opens.
            LogFile.Close()

            ' view log file .....
            System.Diagnostics.Process.Start(CevoXMLimportLOGFILE)

            ' GetCheckListItemIndex is looked up by section name; -1 means the item was not found,
            ' and the selection is then left as it was.
            Dim indexITEM = GetCheckListItemIndex("ANAGRAFICA_PERCORSI", C1CheckList1)

            If indexITEM <> -1 Then

                C1CheckList1.SelectedIndex = indexITEM

            End If

            ' Reached only when the whole loop finishes. After an exception the button stays
            ' enabled, so the import can be retried.
            ImportSYSTEMROUTECodeButton.Enabled = False

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally

            ' Covers the exception path. When the normal path has already closed the writer, this
            ' second Close has no effect.
            If LogFile IsNot Nothing Then LogFile.Close()
            Me.Cursor = System.Windows.Forms.Cursors.Default

        End Try
    End Sub
    ''' <summary>
    ''' Same steps as the cable delete, for SYSTEM_ROUTE.
    ''' </summary>
    Private Sub DeleteSYSTEMROUTEButton_Click(sender As Object, e As EventArgs) Handles DeleteSYSTEMROUTEButton.Click
        Try

            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            TextBox2.Text = Nothing

            Dim tableNAME As String = "SYSTEM_ROUTE"

            Dim SQLstring As String = Nothing

            SQLstring = "DELETE FROM " & tableNAME & ";"

            If XMLQueryUpdate(SQLstring) = True Then

                TextBox2.AppendText(">>>>> DELETE DATA <<<<<" & vbCrLf)
                TextBox2.AppendText(SQLstring & vbCrLf)
                TextBox2.AppendText("Delete data successfully !" & vbCrLf & vbCrLf)

            End If

            ' Placeholder route: the code is fixed text, the dimension is the number 0 and the
            ' type is 'X'. The description and group columns are left to the table defaults.
            SQLstring = "INSERT INTO " & tableNAME & " (ROUTE_CODE, ROUTE_DIMENSION, ROUTE_TYPE) " &
                        "VALUES ('" & "CE.Sys.Route" & "', 0, 'X');"
            If XMLQueryUpdate(SQLstring) = True Then

                TextBox2.AppendText(">>>>> INSERT DATA <<<<<" & vbCrLf)
                TextBox2.AppendText(SQLstring & vbCrLf)
                TextBox2.AppendText("Import data successfully !" & vbCrLf & vbCrLf)

            End If

            ' Re-arms the route import, which disables itself after a full run.
            ImportSYSTEMROUTECodeButton.Enabled = True

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally

            Me.Cursor = System.Windows.Forms.Cursors.Default

        End Try
    End Sub
    ''' <summary>
    ''' Appends one HEADING_TABLE_CABLE row per RECORD under CARTIGLIO_TABELLA_CAVI. It follows the
    ''' route import's flow of log, progress bar, checklist selection and self-disable, with extra
    ''' handling for dates and the page number.
    ''' </summary>
    Private Sub ImportHEADINGTableofCableButton_Click(sender As Object, e As EventArgs) Handles ImportHEADINGTableofCableButton.Click
        Dim LogFile As IO.StreamWriter = Nothing
        Try

            ' load the XML file
            Dim xmlFILE As New XmlDocument
            xmlFILE.Load(CevoXMLprojectNAME) 'CavplusEVO

            ' select records to be imported ....
            Dim month As XmlNodeList = xmlFILE.SelectNodes("CavplusEVO/CARTIGLIO_TABELLA_CAVI/RECORD")

            ' Same 1..count range as the route import; i stays within it.
            ProgressBar1.Maximum = month.Count()
            ProgressBar1.Minimum = 1

            ' Log name for this table; it replaces the shared path field in the same way as the
            ' route import.
            CevoXMLimportLOGFILE = Path.GetDirectoryName(CevoXMLprojectNAME) & "\" & Path.GetFileNameWithoutExtension(CevoXMLprojectNAME) & " - XML LogFILE import [HEADING_TABLE_CABLE].txt"
            LogFile = My.Computer.FileSystem.OpenTextFileWriter(CevoXMLimportLOGFILE, False)

            Dim i As Integer = 1
            For Each monthNode As XmlNode In month

                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()

                '<RECORD REVISIONE="1" DESCRIZIONE="Rev" DATA="1900-01-01" TECNICO="" RIFERIMENTO_DATA="2023-07-17" RIFERIMENTO_DISEGNO="" RIFERIMENTO_CHECK="" CLIENTE_1="" CLIENTE_2="" CODICE_CLIENTE="" CODICE_DISEGNO="" CODICE_EQUAL="" OBTEINED_FROM="" SUBSTITUITE_FOR="" REPLACED_BY="" REVISIONE_CORRENTE="false" NUMERO_PAGINA1="0" TITOLO_1="Cables - Terminals Cartouche" TITOLO_2="" TITOLO_3="" REPLACES="" SCALE_DOC="A1" FORMAT="3:1" SHEETS="11"/>

                Dim Revision_Number As String = Nothing
                Dim Revision_Description As String = Nothing
                Dim Revision_Date As String = Nothing
                Dim Revision_Token As String = Nothing
                Dim Reference_Date As String = Nothing
                Dim Reference_Token As String = Nothing
                Dim Reference_Check As String = Nothing
                Dim Client_Name As String = Nothing
                Dim Client_Name_Extended As String = Nothing
                Dim Document_Code_Client As String = Nothing
                Dim Document_Code_Solvanex As String = Nothing
                Dim Code_Equal As String = Nothing
                Dim Obteined_From As String = Nothing
                Dim Substituite_For As String = Nothing
                Dim Replaced_By As String = Nothing
                Dim Revision_Current As String = Nothing
                Dim Page1_Number As String = Nothing
                Dim Document_Title_1 As String = Nothing
                Dim Document_Title_2 As String = Nothing
                Dim Document_Title_3 As String = Nothing
                Dim Replaces As String = Nothing
                Dim Scale As String = Nothing
                Dim Format As String = Nothing
                Dim Sheets As String = Nothing

                ' All 24 attributes must be present on every record. A missing one throws on
                ' .Value and ends the import in Catch.
                Revision_Number = monthNode.Attributes.GetNamedItem("REVISIONE").Value
                Revision_Description = monthNode.Attributes.GetNamedItem("DESCRIZIONE").Value
                Revision_Date = monthNode.Attributes.GetNamedItem("DATA").Value
                Revision_Token = monthNode.Attributes.GetNamedItem("TECNICO").Value
                Reference_Date = monthNode.Attributes.GetNamedItem("RIFERIMENTO_DATA").Value
                Reference_Token = monthNode.Attributes.GetNamedItem("RIFERIMENTO_DISEGNO").Value
                Reference_Check = monthNode.Attributes.GetNamedItem("RIFERIMENTO_CHECK").Value
                Client_Name = monthNode.Attributes.GetNamedItem("CLIENTE_1").Value
                Client_Name_Extended = monthNode.Attributes.GetNamedItem("CLIENTE_2").Value
                Document_Code_Client = monthNode.Attributes.GetNamedItem("CODICE_CLIENTE").Value
                Document_Code_Solvanex = monthNode.Attributes.GetNamedItem("CODICE_DISEGNO").Value
                Code_Equal = monthNode.Attributes.GetNamedItem("CODICE_EQUAL").Value
                Obteined_From = monthNode.Attributes.GetNamedItem("OBTEINED_FROM").Value
                Substituite_For = monthNode.Attributes.GetNamedItem("SUBSTITUITE_FOR").Value
                Replaced_By = monthNode.Attributes.GetNamedItem("REPLACED_BY").Value
                Revision_Current = monthNode.Attributes.GetNamedItem("REVISIONE_CORRENTE").Value
                Page1_Number = monthNode.Attributes.GetNamedItem("NUMERO_PAGINA1").Value
                Document_Title_1 = monthNode.Attributes.GetNamedItem("TITOLO_1").Value
                Document_Title_2 = monthNode.Attributes.GetNamedItem("TITOLO_2").Value
                Document_Title_3 = monthNode.Attributes.GetNamedItem("TITOLO_3").Value
                Replaces = monthNode.Attributes.GetNamedItem("REPLACES").Value
                Scale = monthNode.Attributes.GetNamedItem("SCALE_DOC").Value
                Format = monthNode.Attributes.GetNamedItem("FORMAT").Value
                Sheets = monthNode.Attributes.GetNamedItem("SHEETS").Value

                '====================================================================================================
                ' rev. 2022.X.Y.Z
                '====================================================================================================
                Dim REVISION_DATE_dt As DateTime = DateTime.MinValue
                Dim REFERENCE_DATE_dt As DateTime = DateTime.MinValue

                ' rev. 2023.Y.Z
                Dim REVISION_DATE_str As String = ""
                Dim REFERENCE_DATE_str As String = ""

                ' A non-empty DATA is converted with CDate and rewritten as yyyy-MM-dd. Text that
                ' CDate cannot read throws and ends the import in Catch.
                If Not String.IsNullOrEmpty(Revision_Date) Then

                    REVISION_DATE_dt = CDate(Revision_Date)
                    REVISION_DATE_str = REVISION_DATE_dt.ToString("yyyy-MM-dd")

                Else

                    ' An empty or absent-valued DATA takes today's date, so REVISION_DATE is never
                    ' written empty.
                    REVISION_DATE_dt = DateTime.Now
                    REVISION_DATE_str = REVISION_DATE_dt.ToString("yyyy-MM-dd")

                End If

                ' Reference date fallback chain: RIFERIMENTO_DATA if it has text, otherwise DATA,
                ' otherwise today.
                If Not String.IsNullOrEmpty(Reference_Date) Then

                    REFERENCE_DATE_dt = CDate(Reference_Date)
                    REFERENCE_DATE_str = REFERENCE_DATE_dt.ToString("yyyy-MM-dd")

                ElseIf Not String.IsNullOrEmpty(Revision_Date) Then

                    ' Example: RIFERIMENTO_DATA empty and DATA non-empty, so the reference date
                    ' becomes the same day as the revision date.
                    REFERENCE_DATE_dt = CDate(Revision_Date)
                    REFERENCE_DATE_str = REFERENCE_DATE_dt.ToString("yyyy-MM-dd")

                Else

                    ' Both attributes are empty, so both dates become today.
                    REFERENCE_DATE_dt = DateTime.Now
                    REFERENCE_DATE_str = REFERENCE_DATE_dt.ToString("yyyy-MM-dd")

                End If

                ' check for missing values ....
                If Page1_Number = "" Then Page1_Number = "0"
                ' The "" test also matches Nothing under VB string comparison, so an empty
                ' NUMERO_PAGINA1 is written as the number 0 rather than the text ''. A non-numeric
                ' value still reaches the SQL, as a quoted literal from SQLnumberOrText.
                Page1_Number = SQLnumberOrText(Page1_Number)

                ' The target table differs from the interconnection import, even though the record
                ' layout is the same.
                Dim tableNAME As String = "HEADING_TABLE_CABLE"

                ' INSERT records

                Dim SQLstring As String = Nothing
                ' The column list and the VALUES list must stay in the same order. Attribute and
                ' column names differ: TECNICO goes to REVISION_DRAWN, RIFERIMENTO_DISEGNO to
                ' REFERENCE_DRAWN, RIFERIMENTO_CHECK to REVISION_CHECKED, CODICE_DISEGNO to
                ' DOCUMENT_CODE_SOLVANEX and NUMERO_PAGINA1 to PAGE1_NUMBER. PROJECT_FRAMEWORK
                ' comes from My.Settings on every row, not from the XML. The two date strings go
                ' in unescaped because their yyyy-MM-dd form holds only digits and hyphens.
                SQLstring = "INSERT INTO " & tableNAME & " (" &
                                    "PROJECT_FRAMEWORK, " &
                                    "REVISION_NUMBER, " &
                                    "REVISION_DESCRIPTION, " &
                                    "REVISION_DATE, " &
                                    "REVISION_DRAWN, " &
                                    "REFERENCE_DATE, " &
                                    "REFERENCE_DRAWN, " &
                                    "REVISION_CHECKED, " &
                                    "CLIENT_NAME, " &
                                    "CLIENT_NAME_EXTENDED, " &
                                    "DOCUMENT_CODE_CLIENT, " &
                                    "DOCUMENT_CODE_SOLVANEX, " &
                                    "CODE_EQUAL, " &
                                    "OBTEINED_FROM, " &
                                    "SUBSTITUITE_FOR, " &
                                    "REPLACED_BY, " &
                                    "REVISION_CURRENT, " &
                                    "PAGE1_NUMBER, " &
                                    "DOCUMENT_TITLE_1, " &
                                    "DOCUMENT_TITLE_2, " &
                                    "DOCUMENT_TITLE_3, " &
                                    "REPLACES, " &
                                    "SCALE_DOC, " &
                                    "Format, " &
                                    "SHEETS" &
                                    ") " &
                            "VALUES ( '" & SQLescape(My.Settings.CavplusE_PrjDB_Framework) & "','" &
                                                             SQLescape(Revision_Number) & "','" &
                                                             SQLescape(Revision_Description) & "','" &
                                                             REVISION_DATE_str & "','" &
                                                             SQLescape(Revision_Token) & "','" &
                                                             REFERENCE_DATE_str & "','" &
                                                             SQLescape(Reference_Token) & "','" &
                                                             SQLescape(Reference_Check) & "','" &
                                                             SQLescape(Client_Name) & "','" &
                                                             SQLescape(Client_Name_Extended) & "','" &
                                                             SQLescape(Document_Code_Client) & "','" &
                                                             SQLescape(Document_Code_Solvanex) & "','" &
                                                             SQLescape(Code_Equal) & "','" &
                                                             SQLescape(Obteined_From) & "','" &
                                                             SQLescape(Substituite_For) & "','" &
                                                             SQLescape(Replaced_By) & "','" &
                                                             SQLescape(Revision_Current) & "'," &
                                                             Page1_Number & ",'" &
                                                             SQLescape(Document_Title_1) & "','" &
                                                             SQLescape(Document_Title_2) & "','" &
                                                             SQLescape(Document_Title_3) & "','" &
                                                             SQLescape(Replaces) & "','" &
                                                             SQLescape(Scale) & "','" &
                                                             SQLescape(Format) & "','" &
                                                             SQLescape(Sheets) & "');"

                ' Successful rows are logged by revision number; a rejected row is skipped
                ' silently and the loop goes on.
                If XMLQueryUpdate(SQLstring) = True Then

                    LogFile.WriteLine("Revisione Number: " & Revision_Number)
                    LogFile.WriteLine("Import data successfully !" & vbCrLf)

                End If

                ' Progress and status update once per record, whether or not the insert succeeded.
                ProgressBar1.Value = i
                TextBox1.Text = "Record n.: " & CStr(i) & " / " & CStr(month.Count)
                i += 1

                Application.DoEvents()

            Next

            ' Closed before Process.Start so the file is complete when it opens.
            LogFile.Close()

            ' view log file .....
            System.Diagnostics.Process.Start(CevoXMLimportLOGFILE)

            ' Highlights this section in C1CheckList1 when GetCheckListItemIndex finds it.
            Dim indexITEM = GetCheckListItemIndex("CARTIGLIO_TABELLA_CAVI", C1CheckList1)

            If indexITEM <> -1 Then

                C1CheckList1.SelectedIndex = indexITEM

            End If

            ' Disabled only after a full run; a delete of this table re-enables it.
            ImportHEADINGTableofCableButton.Enabled = False

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally

            ' Closes the log after an exception; after a normal run the writer is already closed
            ' and this call does nothing.
            If LogFile IsNot Nothing Then LogFile.Close()
            Me.Cursor = System.Windows.Forms.Cursors.Default

        End Try
    End Sub
    ''' <summary>
    ''' Empties HEADING_TABLE_CABLE. Unlike the system cable and route deletes, it adds no
    ''' placeholder row, so the table is left empty.
    ''' </summary>
    Private Sub DeleteHEADINGTABLECABLEButton_Click(sender As Object, e As EventArgs) Handles DeleteHEADINGTABLECABLEButton.Click
        Try

            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            TextBox2.Text = Nothing

            Dim tableNAME As String = "HEADING_TABLE_CABLE"

            Dim SQLstring As String = Nothing

            SQLstring = "DELETE FROM " & tableNAME & ";"

            If XMLQueryUpdate(SQLstring) = True Then

                TextBox2.AppendText(">>>>> DELETE DATA <<<<<" & vbCrLf)
                TextBox2.AppendText(SQLstring & vbCrLf)
                TextBox2.AppendText("Delete data successfully !" & vbCrLf & vbCrLf)

            End If

            ' Re-arms the cable heading import.
            ImportHEADINGTableofCableButton.Enabled = True

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally

            Me.Cursor = System.Windows.Forms.Cursors.Default

        End Try
    End Sub
    ''' <summary>
    ''' Identical in flow to the cable heading import. Only the XML section, the log file name, the
    ''' target table and the checklist item differ, so a change to the record handling usually has
    ''' to be made in both.
    ''' </summary>
    Private Sub ImportHEADINGTableofInterconnectionButton_Click(sender As Object, e As EventArgs) Handles ImportHEADINGTableofInterconnectionButton.Click

        ' Outside Try so Finally can close it if an exception occurs.
        Dim LogFile As IO.StreamWriter = Nothing
        Try

            ' load the XML file
            Dim xmlFILE As New XmlDocument
            xmlFILE.Load(CevoXMLprojectNAME) 'CavplusEVO

            ' select records to be imported ....
            Dim month As XmlNodeList = xmlFILE.SelectNodes("CavplusEVO/CARTIGLIO_TABELLA_INTERCONNESSIONI/RECORD")

            ' Progress range 1..count for the 1-based counter i.
            ProgressBar1.Maximum = month.Count()
            ProgressBar1.Minimum = 1

            ' Log name for this table; it also replaces the shared path field that Process.Start
            ' reads.
            CevoXMLimportLOGFILE = Path.GetDirectoryName(CevoXMLprojectNAME) & "\" & Path.GetFileNameWithoutExtension(CevoXMLprojectNAME) & " - XML LogFILE import [HEADING_TABLE_INTERCONNECTION].txt"
            LogFile = My.Computer.FileSystem.OpenTextFileWriter(CevoXMLimportLOGFILE, False)

            Dim i As Integer = 1
            For Each monthNode As XmlNode In month

                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()

                '<RECORD REVISIONE="1" DESCRIZIONE="Rev" DATA="1900-01-01" TECNICO="" RIFERIMENTO_DATA="2023-07-17" RIFERIMENTO_DISEGNO="" RIFERIMENTO_CHECK="" CLIENTE_1="" CLIENTE_2="" CODICE_CLIENTE="" CODICE_DISEGNO="" CODICE_EQUAL="" OBTEINED_FROM="" SUBSTITUITE_FOR="" REPLACED_BY="" REVISIONE_CORRENTE="false" NUMERO_PAGINA1="0" TITOLO_1="Cables - Terminals Cartouche" TITOLO_2="" TITOLO_3="" REPLACES="" SCALE_DOC="A1" FORMAT="3:1" SHEETS="11"/>

                Dim Revision_Number As String = Nothing
                Dim Revision_Description As String = Nothing
                Dim Revision_Date As String = Nothing
                Dim Revision_Token As String = Nothing
                Dim Reference_Date As String = Nothing
                Dim Reference_Token As String = Nothing
                Dim Reference_Check As String = Nothing
                Dim Client_Name As String = Nothing
                Dim Client_Name_Extended As String = Nothing
                Dim Document_Code_Client As String = Nothing
                Dim Document_Code_Solvanex As String = Nothing
                Dim Code_Equal As String = Nothing
                Dim Obteined_From As String = Nothing
                Dim Substituite_For As String = Nothing
                Dim Replaced_By As String = Nothing
                Dim Revision_Current As String = Nothing
                Dim Page1_Number As String = Nothing
                Dim Document_Title_1 As String = Nothing
                Dim Document_Title_2 As String = Nothing
                Dim Document_Title_3 As String = Nothing
                Dim Replaces As String = Nothing
                Dim Scale As String = Nothing
                Dim Format As String = Nothing
                Dim Sheets As String = Nothing

                ' Every attribute must exist on each record, as in the cable heading import; a
                ' missing one ends the run in Catch.
                Revision_Number = monthNode.Attributes.GetNamedItem("REVISIONE").Value
                Revision_Description = monthNode.Attributes.GetNamedItem("DESCRIZIONE").Value
                Revision_Date = monthNode.Attributes.GetNamedItem("DATA").Value
                Revision_Token = monthNode.Attributes.GetNamedItem("TECNICO").Value
                Reference_Date = monthNode.Attributes.GetNamedItem("RIFERIMENTO_DATA").Value
                Reference_Token = monthNode.Attributes.GetNamedItem("RIFERIMENTO_DISEGNO").Value
                Reference_Check = monthNode.Attributes.GetNamedItem("RIFERIMENTO_CHECK").Value
                Client_Name = monthNode.Attributes.GetNamedItem("CLIENTE_1").Value
                Client_Name_Extended = monthNode.Attributes.GetNamedItem("CLIENTE_2").Value
                Document_Code_Client = monthNode.Attributes.GetNamedItem("CODICE_CLIENTE").Value
                Document_Code_Solvanex = monthNode.Attributes.GetNamedItem("CODICE_DISEGNO").Value
                Code_Equal = monthNode.Attributes.GetNamedItem("CODICE_EQUAL").Value
                Obteined_From = monthNode.Attributes.GetNamedItem("OBTEINED_FROM").Value
                Substituite_For = monthNode.Attributes.GetNamedItem("SUBSTITUITE_FOR").Value
                Replaced_By = monthNode.Attributes.GetNamedItem("REPLACED_BY").Value
                Revision_Current = monthNode.Attributes.GetNamedItem("REVISIONE_CORRENTE").Value
                Page1_Number = monthNode.Attributes.GetNamedItem("NUMERO_PAGINA1").Value
                Document_Title_1 = monthNode.Attributes.GetNamedItem("TITOLO_1").Value
                Document_Title_2 = monthNode.Attributes.GetNamedItem("TITOLO_2").Value
                Document_Title_3 = monthNode.Attributes.GetNamedItem("TITOLO_3").Value
                Replaces = monthNode.Attributes.GetNamedItem("REPLACES").Value
                Scale = monthNode.Attributes.GetNamedItem("SCALE_DOC").Value
                Format = monthNode.Attributes.GetNamedItem("FORMAT").Value
                Sheets = monthNode.Attributes.GetNamedItem("SHEETS").Value

                '====================================================================================================
                ' rev. 2022.X.Y.Z
                '====================================================================================================
                Dim REVISION_DATE_dt As DateTime = DateTime.MinValue
                Dim REFERENCE_DATE_dt As DateTime = DateTime.MinValue

                ' rev. 2023.Y.Z
                Dim REVISION_DATE_str As String = ""
                Dim REFERENCE_DATE_str As String = ""

                ' DATA is converted with CDate and rewritten as yyyy-MM-dd, or set to today when
                ' empty; unreadable text throws.
                If Not String.IsNullOrEmpty(Revision_Date) Then

                    REVISION_DATE_dt = CDate(Revision_Date)
                    REVISION_DATE_str = REVISION_DATE_dt.ToString("yyyy-MM-dd")

                Else

                    REVISION_DATE_dt = DateTime.Now
                    REVISION_DATE_str = REVISION_DATE_dt.ToString("yyyy-MM-dd")

                End If

                ' Same fallback as the cable heading import: RIFERIMENTO_DATA, then DATA, then
                ' today.
                If Not String.IsNullOrEmpty(Reference_Date) Then

                    REFERENCE_DATE_dt = CDate(Reference_Date)
                    REFERENCE_DATE_str = REFERENCE_DATE_dt.ToString("yyyy-MM-dd")

                ElseIf Not String.IsNullOrEmpty(Revision_Date) Then

                    REFERENCE_DATE_dt = CDate(Revision_Date)
                    REFERENCE_DATE_str = REFERENCE_DATE_dt.ToString("yyyy-MM-dd")

                Else

                    REFERENCE_DATE_dt = DateTime.Now
                    REFERENCE_DATE_str = REFERENCE_DATE_dt.ToString("yyyy-MM-dd")

                End If

                ' check for missing values ....
                If Page1_Number = "" Then Page1_Number = "0"
                ' Example: "" becomes 0, "3" becomes 3 and "A" becomes 'A', so the value can
                ' follow the comma unquoted in the VALUES list.
                Page1_Number = SQLnumberOrText(Page1_Number)


                ' The only table-level difference from the cable heading insert.
                Dim tableNAME As String = "HEADING_TABLE_INTERCONNECTION"

                ' INSERT records

                Dim SQLstring As String = Nothing
                ' Uses the same column list, value order and attribute-to-column mapping as the
                ' cable heading insert, so the two statements must change together.
                SQLstring = "INSERT INTO " & tableNAME & " (" &
                                    "PROJECT_FRAMEWORK, " &
                                    "REVISION_NUMBER, " &
                                    "REVISION_DESCRIPTION, " &
                                    "REVISION_DATE, " &
                                    "REVISION_DRAWN, " &
                                    "REFERENCE_DATE, " &
                                    "REFERENCE_DRAWN, " &
                                    "REVISION_CHECKED, " &
                                    "CLIENT_NAME, " &
                                    "CLIENT_NAME_EXTENDED, " &
                                    "DOCUMENT_CODE_CLIENT, " &
                                    "DOCUMENT_CODE_SOLVANEX, " &
                                    "CODE_EQUAL, " &
                                    "OBTEINED_FROM, " &
                                    "SUBSTITUITE_FOR, " &
                                    "REPLACED_BY, " &
                                    "REVISION_CURRENT, " &
                                    "PAGE1_NUMBER, " &
                                    "DOCUMENT_TITLE_1, " &
                                    "DOCUMENT_TITLE_2, " &
                                    "DOCUMENT_TITLE_3, " &
                                    "REPLACES, " &
                                    "SCALE_DOC, " &
                                    "Format, " &
                                    "SHEETS" &
                                    ") " &
                            "VALUES ( '" & SQLescape(My.Settings.CavplusE_PrjDB_Framework) & "','" &
                                                             SQLescape(Revision_Number) & "','" &
                                                             SQLescape(Revision_Description) & "','" &
                                                             REVISION_DATE_str & "','" &
                                                             SQLescape(Revision_Token) & "','" &
                                                             REFERENCE_DATE_str & "','" &
                                                             SQLescape(Reference_Token) & "','" &
                                                             SQLescape(Reference_Check) & "','" &
                                                             SQLescape(Client_Name) & "','" &
                                                             SQLescape(Client_Name_Extended) & "','" &
                                                             SQLescape(Document_Code_Client) & "','" &
                                                             SQLescape(Document_Code_Solvanex) & "','" &
                                                             SQLescape(Code_Equal) & "','" &
                                                             SQLescape(Obteined_From) & "','" &
                                                             SQLescape(Substituite_For) & "','" &
                                                             SQLescape(Replaced_By) & "','" &
                                                             SQLescape(Revision_Current) & "'," &
                                                             Page1_Number & ",'" &
                                                             SQLescape(Document_Title_1) & "','" &
                                                             SQLescape(Document_Title_2) & "','" &
                                                             SQLescape(Document_Title_3) & "','" &
                                                             SQLescape(Replaces) & "','" &
                                                             SQLescape(Scale) & "','" &
                                                             SQLescape(Format) & "','" &
                                                             SQLescape(Sheets) & "');"

                ' Logs the revision number only for rows that XMLQueryUpdate accepts.
                If XMLQueryUpdate(SQLstring) = True Then

                    LogFile.WriteLine("Revisione Number: " & Revision_Number)
                    LogFile.WriteLine("Import data successfully !" & vbCrLf)

                End If

                ' Updated for every record, whether or not its insert succeeded.
                ProgressBar1.Value = i
                TextBox1.Text = "Record n.: " & CStr(i) & " / " & CStr(month.Count)
                i += 1

                Application.DoEvents()

            Next

            ' Flushes and closes the log before it is opened below.
            LogFile.Close()

            ' view log file .....
            System.Diagnostics.Process.Start(CevoXMLimportLOGFILE)

            ' Selects the matching checklist entry when found; -1 leaves the selection unchanged.
            Dim indexITEM = GetCheckListItemIndex("CARTIGLIO_TABELLA_INTERCONNESSIONI", C1CheckList1)

            If indexITEM <> -1 Then

                C1CheckList1.SelectedIndex = indexITEM

            End If

            ' Reached only after every record is processed; on error the button stays enabled for
            ' a retry.
            ImportHEADINGTableofInterconnectionButton.Enabled = False

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally

            ' Closes the log after an exception; a repeat Close after a normal run has no effect.
            If LogFile IsNot Nothing Then LogFile.Close()
            Me.Cursor = System.Windows.Forms.Cursors.Default

        End Try

    End Sub
    ''' <summary>
    ''' Empties HEADING_TABLE_INTERCONNECTION without adding a placeholder row and re-enables its
    ''' import button.
    ''' </summary>
    Private Sub DeleteHEADINGTABLEINTERCONNECTIONButton_Click(sender As Object, e As EventArgs) Handles DeleteHEADINGTABLEINTERCONNECTIONButton.Click
        Try

            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            TextBox2.Text = Nothing

            Dim tableNAME As String = "HEADING_TABLE_INTERCONNECTION"

            Dim SQLstring As String = Nothing

            SQLstring = "DELETE FROM " & tableNAME & ";"

            ' The echo to TextBox2 appears only when XMLQueryUpdate returns True.
            If XMLQueryUpdate(SQLstring) = True Then

                TextBox2.AppendText(">>>>> DELETE DATA <<<<<" & vbCrLf)
                TextBox2.AppendText(SQLstring & vbCrLf)
                TextBox2.AppendText("Delete data successfully !" & vbCrLf & vbCrLf)

            End If

            ' Re-arms the interconnection heading import, which disables itself after a full run.
            ImportHEADINGTableofInterconnectionButton.Enabled = True

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally

            Me.Cursor = System.Windows.Forms.Cursors.Default

        End Try
    End Sub

#End Region

End Class
End Namespace
