' Imports revision-heading records and cable records from the project's CavplusEVO XML file into
' the SQLite project database, and empties those tables again. Each import handler loads the XML
' file named by CevoXMLprojectNAME, walks one RECORD node list, and builds INSERT statements that
' go through XMLQueryUpdate. Text goes in through EscapeSqlText and numbers through SqlNumber.
' Every record is reported to a per-import log file and to the progress bar and TextBox1. An
' import button is disabled once its import finishes, and only its matching Delete button enables
' it again, so an import must be followed by a delete before it can run a second time.
Imports System.Data.SQLite
Imports System.IO

Namespace CavplusENTERPRISE
Partial Public Class CavplusImportCEVOXML
    Inherits C1.Win.Ribbon.C1RibbonForm

    ''' <summary>
    ''' Makes a value safe to place between single quotes in a SQL literal by doubling each quote,
    ''' so O'Brien becomes O''Brien. Nothing is returned unchanged, and VB's &amp; operator turns
    ''' Nothing into an empty string, so a null value becomes '' in the statement.
    ''' </summary>
    Private Shared Function EscapeSqlText(value As String) As String
        ' Returning Nothing here, instead of calling Replace, avoids a NullReferenceException for
        ' a missing value.
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Turns a text value into a culture-independent numeric literal for unquoted use in SQL, or
    ''' throws if the text is not a finite number.
    ''' </summary>
    Private Shared Function SqlNumber(value As String) As String
        Dim number As Double
        ' Parsing uses the invariant culture with NumberStyles.Float, which allows a leading sign,
        ' a decimal point and an exponent but no thousands separator. "12.50" and "1e3" pass,
        ' while "12,5", "" and "abc" fail. NaN and Infinity parse successfully but are rejected
        ' because SQL has no literal for them.
        If Double.TryParse(value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, number) AndAlso
           Not Double.IsNaN(number) AndAlso Not Double.IsInfinity(number) Then
            ' The "R" round-trip format with the invariant culture always writes a dot as the
            ' decimal separator and keeps every significant digit, so "12.50" becomes 12.5 and
            ' "1e3" becomes 1000.
            Return number.ToString("R", System.Globalization.CultureInfo.InvariantCulture)
        End If
        ' The exception is not caught here, so it reaches the calling handler's Catch block and
        ' stops that whole import.
        Throw New FormatException("Invalid numeric value: " & value)
    End Function

#Region "Import HEADING TABLE CABLE INSTALLATION & TABELLA PASSERELLE"

    ''' <summary>
    ''' Reads every CARTIGLIO_TABELLA_PASSERELLE record and writes the same revision-heading row
    ''' into both HEADING_TABLE_ROUTE and HEADING_TABLE_CABLE_INSTALLATION. Each insert is logged
    ''' only when XMLQueryUpdate returns True. At the end the log is closed and opened, the table is
    ''' marked in the check list, and the button is disabled.
    ''' </summary>
    Private Sub ImportHEADINGTableofRouteButton_Click(sender As System.Object, e As System.EventArgs) Handles ImportHEADINGTableofRouteButton.Click
        Dim LogFILEwriter As StreamWriter = Nothing
        Try
            Dim root As Xml.XmlDocument = New Xml.XmlDocument()
            Dim xmlnode As Xml.XmlNodeList
            Dim xmlMainnode As Xml.XmlNode
            Dim TABELLACheck As Object

            ' Any load or parse error in the XML file goes straight to the Catch block before the
            ' log file is created.
            root.Load(CevoXMLprojectNAME)

            ' The path is relative to the document root, so only RECORD elements under
            ' CavplusEVO/CARTIGLIO_TABELLA_PASSERELLE are imported, in document order.
            xmlnode = root.SelectNodes("CavplusEVO/CARTIGLIO_TABELLA_PASSERELLE/RECORD")
            ProgressBar1.Maximum = xmlnode.Count
            ProgressBar1.Minimum = 1

            ' The log is placed beside the XML file and named after it. For Job.xml this gives
            ' "Job - XML LogFILE import [HEADING_TABLE_ROUTE].txt" in the same folder. The path is
            ' kept in the shared CevoXMLimportLOGFILE field so it can be opened after the loop.
            CevoXMLimportLOGFILE = Path.GetDirectoryName(CevoXMLprojectNAME) & "\" & Path.GetFileNameWithoutExtension(CevoXMLprojectNAME) & " - XML LogFILE import [HEADING_TABLE_ROUTE].txt"
            ' Passing False as the append flag overwrites the log of any earlier run of this
            ' import.
            LogFILEwriter = My.Computer.FileSystem.OpenTextFileWriter(CevoXMLimportLOGFILE, False)

            ' Record is 1-based so that, after the last record, ProgressBar1.Value equals Maximum,
            ' which is the record count.
            Dim Record As Integer = 1

            For Each xmlMainnode In xmlnode
                ' DoEvents lets the form repaint and show the wait cursor while the loop runs on
                ' the UI thread.
                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()

                Dim REVISIONE As String = Nothing
                Dim DESCRIZIONE As String = Nothing
                Dim DATA As String = Nothing
                Dim TECNICO As String = Nothing
                Dim RIFERIMENTO_DATA As String = Nothing
                Dim RIFERIMENTO_DISEGNO As String = Nothing
                Dim RIFERIMENTO_CHECK As String = Nothing

                Dim CLIENTE_1 As String = Nothing
                Dim CLIENTE_2 As String = Nothing
                Dim CODICE_CLIENTE As String = Nothing
                Dim CODICE_DISEGNO As String = Nothing
                Dim CODICE_EQUAL As String = Nothing
                Dim OBTEINED_FROM As String = Nothing
                Dim SUBSTITUITE_FOR As String = Nothing
                Dim REPLACED_BY As String = Nothing

                Dim REVISIONE_CORRENTE As String = Nothing
                Dim NUMERO_PAGINA1 As String = Nothing
                Dim TITOLO_1 As String = Nothing
                Dim TITOLO_2 As String = Nothing
                Dim TITOLO_3 As String = Nothing
                Dim REPLACES As String = Nothing
                Dim SCALE_DOC As String = Nothing
                Dim FORMAT As String = Nothing
                Dim SHEETS As String = Nothing

                ' GetNamedItem returns Nothing for an absent attribute, so reading .Value throws a
                ' NullReferenceException. A record missing any of these attributes therefore ends
                ' the import in the Catch block, and rows inserted for earlier records stay in the
                ' database.
                REVISIONE = xmlMainnode.Attributes.GetNamedItem("REVISIONE").Value
                DESCRIZIONE = xmlMainnode.Attributes.GetNamedItem("DESCRIZIONE").Value
                DATA = xmlMainnode.Attributes.GetNamedItem("DATA").Value
                TECNICO = xmlMainnode.Attributes.GetNamedItem("TECNICO").Value
                RIFERIMENTO_DATA = xmlMainnode.Attributes.GetNamedItem("RIFERIMENTO_DATA").Value
                RIFERIMENTO_DISEGNO = xmlMainnode.Attributes.GetNamedItem("RIFERIMENTO_DISEGNO").Value
                RIFERIMENTO_CHECK = xmlMainnode.Attributes.GetNamedItem("RIFERIMENTO_CHECK").Value

                CLIENTE_1 = xmlMainnode.Attributes.GetNamedItem("CLIENTE_1").Value
                CLIENTE_2 = xmlMainnode.Attributes.GetNamedItem("CLIENTE_2").Value
                CODICE_CLIENTE = xmlMainnode.Attributes.GetNamedItem("CODICE_CLIENTE").Value
                CODICE_DISEGNO = xmlMainnode.Attributes.GetNamedItem("CODICE_DISEGNO").Value
                CODICE_EQUAL = xmlMainnode.Attributes.GetNamedItem("CODICE_EQUAL").Value
                OBTEINED_FROM = xmlMainnode.Attributes.GetNamedItem("OBTEINED_FROM").Value
                SUBSTITUITE_FOR = xmlMainnode.Attributes.GetNamedItem("SUBSTITUITE_FOR").Value
                REPLACED_BY = xmlMainnode.Attributes.GetNamedItem("REPLACED_BY").Value

                REVISIONE_CORRENTE = xmlMainnode.Attributes.GetNamedItem("REVISIONE_CORRENTE").Value
                NUMERO_PAGINA1 = xmlMainnode.Attributes.GetNamedItem("NUMERO_PAGINA1").Value
                TITOLO_1 = xmlMainnode.Attributes.GetNamedItem("TITOLO_1").Value
                TITOLO_2 = xmlMainnode.Attributes.GetNamedItem("TITOLO_2").Value
                TITOLO_3 = xmlMainnode.Attributes.GetNamedItem("TITOLO_3").Value
                REPLACES = xmlMainnode.Attributes.GetNamedItem("REPLACES").Value
                SCALE_DOC = xmlMainnode.Attributes.GetNamedItem("SCALE_DOC").Value
                FORMAT = xmlMainnode.Attributes.GetNamedItem("FORMAT").Value
                SHEETS = xmlMainnode.Attributes.GetNamedItem("SHEETS").Value

                ' Both dates are stored as yyyy-MM-dd text. CDate parses using the current
                ' culture, and text it cannot read throws and aborts the import.
                Dim DateTimeString As DateTime = Nothing
                Dim secondDateTimeString As DateTime = Nothing
                Dim DateString As String = ""
                Dim DateString2_REFER As String = ""
                ' An empty DATA is replaced by today's date, so every revision row has a revision
                ' date.
                If Not String.IsNullOrEmpty(DATA) Then
                    DateTimeString = CDate(DATA)
                    DateString = DateTimeString.ToString("yyyy-MM-dd")
                Else
                    DateTimeString = Date.Now
                    DateString = DateTimeString.ToString("yyyy-MM-dd")
                End If

                ' The reference date falls back first to DATA and then to today. For example,
                ' RIFERIMENTO_DATA="" with DATA set gives both columns the same date.
                If Not String.IsNullOrEmpty(RIFERIMENTO_DATA) Then
                    secondDateTimeString = CDate(RIFERIMENTO_DATA)
                    DateString2_REFER = secondDateTimeString.ToString("yyyy-MM-dd")
                ElseIf Not String.IsNullOrEmpty(DATA) Then
                    secondDateTimeString = CDate(DATA)
                    DateString2_REFER = secondDateTimeString.ToString("yyyy-MM-dd")
                Else
                    secondDateTimeString = Date.Now
                    DateString2_REFER = secondDateTimeString.ToString("yyyy-MM-dd")
                End If

                ' An empty page number becomes 0, because SqlNumber rejects empty text and the
                ' column is written without quotes.
                If NUMERO_PAGINA1 = "" Then NUMERO_PAGINA1 = "0"
                ' The result is inserted unquoted, so a non-numeric page number throws a
                ' FormatException from SqlNumber instead of producing broken SQL.
                NUMERO_PAGINA1 = SqlNumber(NUMERO_PAGINA1)

                Dim strDATAset As String = "HEADING_TABLE_ROUTE"
                Dim strQuery As String = Nothing

                ' All text columns are quoted and escaped. PAGE1_NUMBER is the only unquoted
                ' value, and PROJECT_FRAMEWORK comes from settings and is inserted as-is. The two
                ' dates are already yyyy-MM-dd text. The column list and value list must stay in
                ' the same order, 25 entries each.
                strQuery = "INSERT INTO " & strDATAset & " (PROJECT_FRAMEWORK, REVISION_NUMBER, REVISION_DESCRIPTION, " &
                                                                  "REVISION_DATE, REVISION_DRAWN, REFERENCE_DATE, " &
                                                                  "REFERENCE_DRAWN, REVISION_CHECKED, CLIENT_NAME, CLIENT_NAME_EXTENDED, DOCUMENT_CODE_CLIENT, " &
                                                                  "DOCUMENT_CODE_SOLVANEX, CODE_EQUAL, OBTEINED_FROM, SUBSTITUITE_FOR, " &
                                                                  "REPLACED_BY, REVISION_CURRENT, PAGE1_NUMBER, DOCUMENT_TITLE_1, DOCUMENT_TITLE_2, " &
                                                                  "DOCUMENT_TITLE_3, REPLACES, SCALE_DOC, Format, SHEETS) " &
                                                                  "VALUES ( '" & My.Settings.CavplusE_PrjDB_Framework & "','" & EscapeSqlText(REVISIONE) & "','" & EscapeSqlText(DESCRIZIONE) & "','" & DateString & "','" &
                                                                            EscapeSqlText(TECNICO) & "','" & DateString2_REFER & "','" & EscapeSqlText(RIFERIMENTO_DISEGNO) & "','" &
                                                                            EscapeSqlText(RIFERIMENTO_CHECK) & "','" & EscapeSqlText(CLIENTE_1) & "','" & EscapeSqlText(CLIENTE_2) & "','" &
                                                                            EscapeSqlText(CODICE_CLIENTE) & "','" & EscapeSqlText(CODICE_DISEGNO) & "','" & EscapeSqlText(CODICE_EQUAL) & "','" &
                                                                            EscapeSqlText(OBTEINED_FROM) & "','" & EscapeSqlText(SUBSTITUITE_FOR) & "','" & EscapeSqlText(REPLACED_BY) & "','" &
                                                                            EscapeSqlText(REVISIONE_CORRENTE) & "'," & NUMERO_PAGINA1 & ",'" & EscapeSqlText(TITOLO_1) & "','" & EscapeSqlText(TITOLO_2) & "','" &
                                                                            EscapeSqlText(TITOLO_3) & "','" & EscapeSqlText(REPLACES) & "','" & EscapeSqlText(SCALE_DOC) & "','" & EscapeSqlText(FORMAT) & "','" &
                                                                            EscapeSqlText(SHEETS) & "');"
                ' XMLQueryUpdate's result only decides whether a success line is logged. A False
                ' result writes nothing, and the loop continues with the second insert and the
                ' next record.
                If XMLQueryUpdate(strQuery) = True Then
                    ' >> scrive il file di LOG
                    LogFILEwriter.WriteLine("HEADING_TABLE_ROUTE Revisione Number: " & REVISIONE)
                    LogFILEwriter.WriteLine("Import data successfully !" & vbCrLf)
                End If

                ' The second insert reuses exactly the same values so that both heading tables
                ' hold identical revision rows.
                strDATAset = "HEADING_TABLE_CABLE_INSTALLATION"
                strQuery = Nothing

                ' qui viene replicato anche nella tabella principale HEADING_TABLE_CABLE_INSTALLATION
                strQuery = "INSERT INTO " & strDATAset & " (PROJECT_FRAMEWORK, REVISION_NUMBER, REVISION_DESCRIPTION, " &
                                                                  "REVISION_DATE, REVISION_DRAWN, REFERENCE_DATE, " &
                                                                  "REFERENCE_DRAWN, REVISION_CHECKED, CLIENT_NAME, CLIENT_NAME_EXTENDED, DOCUMENT_CODE_CLIENT, " &
                                                                  "DOCUMENT_CODE_SOLVANEX, CODE_EQUAL, OBTEINED_FROM, SUBSTITUITE_FOR, " &
                                                                  "REPLACED_BY, REVISION_CURRENT, PAGE1_NUMBER, DOCUMENT_TITLE_1, DOCUMENT_TITLE_2, " &
                                                                  "DOCUMENT_TITLE_3, REPLACES, SCALE_DOC, Format, SHEETS) " &
                                                                  "VALUES ( '" & My.Settings.CavplusE_PrjDB_Framework & "','" & EscapeSqlText(REVISIONE) & "','" & EscapeSqlText(DESCRIZIONE) & "','" & DateString & "','" &
                                                                            EscapeSqlText(TECNICO) & "','" & DateString2_REFER & "','" & EscapeSqlText(RIFERIMENTO_DISEGNO) & "','" &
                                                                            EscapeSqlText(RIFERIMENTO_CHECK) & "','" & EscapeSqlText(CLIENTE_1) & "','" & EscapeSqlText(CLIENTE_2) & "','" &
                                                                            EscapeSqlText(CODICE_CLIENTE) & "','" & EscapeSqlText(CODICE_DISEGNO) & "','" & EscapeSqlText(CODICE_EQUAL) & "','" &
                                                                            EscapeSqlText(OBTEINED_FROM) & "','" & EscapeSqlText(SUBSTITUITE_FOR) & "','" & EscapeSqlText(REPLACED_BY) & "','" &
                                                                            EscapeSqlText(REVISIONE_CORRENTE) & "'," & NUMERO_PAGINA1 & ",'" & EscapeSqlText(TITOLO_1) & "','" & EscapeSqlText(TITOLO_2) & "','" &
                                                                            EscapeSqlText(TITOLO_3) & "','" & EscapeSqlText(REPLACES) & "','" & EscapeSqlText(SCALE_DOC) & "','" & EscapeSqlText(FORMAT) & "','" &
                                                                            EscapeSqlText(SHEETS) & "');"
                ' The second insert is logged separately, so the log shows which of the two tables
                ' received each revision.
                If XMLQueryUpdate(strQuery) = True Then
                    ' >> scrive il file di LOG
                    LogFILEwriter.WriteLine("HEADING_TABLE_CABLE_INSTALLATION Revisione Number: " & REVISIONE)
                    LogFILEwriter.WriteLine("Import data successfully !" & vbCrLf)
                End If

                ' The progress text reads, for example, "Record n.: 3 / 10" while the third of ten
                ' records is processed.
                ProgressBar1.Value = Record
                TextBox1.Text = "Record n.: " & (Record).ToString & " / " & xmlnode.Count
                Record += 1

                Application.DoEvents()
            Next

            ' Closing before Process.Start flushes the log so the viewer shows every line.
            ' Process.Start opens the .txt file with the application associated with that
            ' extension.
            LogFILEwriter.Close()
            Process.Start(CevoXMLimportLOGFILE)

            ' GetCheckListItemIndex is compared with -1, so -1 means the section name is absent.
            ' Otherwise the matching entry in C1CheckList1 is selected to show which section was
            ' just imported.
            TABELLACheck = GetCheckListItemIndex("CARTIGLIO_TABELLA_PASSERELLE", C1CheckList1)
            If TABELLACheck <> -1 Then C1CheckList1.SelectedIndex = TABELLACheck

            ' Disabling the button prevents a second import from inserting duplicate heading rows.
            ' DeleteHEADINGTABLEROUTEButton_Click is what re-enables it.
            ImportHEADINGTableofRouteButton.Enabled = False

            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            ' Any failure (XML, date, number, file or database) is shown, and the message with its
            ' stack trace is put on the clipboard so it can be pasted into a report. The button
            ' stays enabled, so the import can be retried.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            ' Dispose after the Close on the normal path has no further effect; on the error path
            ' it releases the log file.
            If LogFILEwriter IsNot Nothing Then LogFILEwriter.Dispose()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Empties both heading tables with one DELETE each, shows the statements in TextBox2, and
    ''' re-enables the heading import.
    ''' </summary>
    Private Sub DeleteHEADINGTABLEROUTEButton_Click(sender As System.Object, e As System.EventArgs) Handles DeleteHEADINGTABLEROUTEButton.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            ' TextBox2 is cleared first, so it shows only this delete's results.
            TextBox2.Text = Nothing

            Dim strDATAset As String = "HEADING_TABLE_ROUTE"
            Dim strQuery As String = Nothing

            ' The DELETE has no WHERE clause, so it removes every row, including rows with any
            ' PROJECT_FRAMEWORK value.
            strQuery = "DELETE FROM " & strDATAset & ";"
            If XMLQueryUpdate(strQuery) = True Then
                ' >> scrive il file di LOG
                TextBox2.AppendText(">>>>> DELETE DATA <<<<<" & vbCrLf)
                TextBox2.AppendText(strQuery & vbCrLf)
                TextBox2.AppendText("Delete data successfully !" & vbCrLf & vbCrLf)
            End If

            strDATAset = "HEADING_TABLE_CABLE_INSTALLATION"
            strQuery = Nothing

            ' HEADING_TABLE_CABLE_INSTALLATION is emptied as well, because the import writes to
            ' both tables and re-importing would otherwise duplicate rows there.
            strQuery = "DELETE FROM " & strDATAset & ";"
            If XMLQueryUpdate(strQuery) = True Then
                ' >> scrive il file di LOG
                TextBox2.AppendText(">>>>> DELETE DATA <<<<<" & vbCrLf)
                TextBox2.AppendText(strQuery & vbCrLf)
                TextBox2.AppendText("Delete data successfully !" & vbCrLf & vbCrLf)
            End If

            ' The import is re-enabled whatever XMLQueryUpdate returned for the two deletes.
            ImportHEADINGTableofRouteButton.Enabled = True

            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region "Import TABELLA di CAVO"

    ''' <summary>
    ''' Imports TABELLA_CAVI records in three passes over the same node list. The first pass inserts
    ''' each cable whose CODICE_CAVO exists in SYSTEM_CABLE and logs the others as not imported. The
    ''' second and third passes insert nothing; they only report records whose CODICE_FILO is
    ''' missing from SYSTEM_WIRE or SYSTEM_WIRE_CONNECTION. Each pass restarts the progress bar from
    ''' 1.
    ''' </summary>
    Private Sub ImportTABLEOFCABLEButton_Click(sender As System.Object, e As System.EventArgs) Handles ImportTABLEOFCABLEButton.Click
        Dim LogFILEwriter As StreamWriter = Nothing
        Dim cnTableCABLEdbTABLE As SQLiteConnection = Nothing
        Try
            Dim root As Xml.XmlDocument = New Xml.XmlDocument()
            Dim xmlnode As Xml.XmlNodeList
            Dim xmlMainnode As Xml.XmlNode
            Dim i As Integer = 0
            Dim TABELLACheck As Object

            root.Load(CevoXMLprojectNAME)

            ' The same XmlNodeList is enumerated by all three passes, so they see the records in
            ' the same order.
            xmlnode = root.SelectNodes("CavplusEVO/TABELLA_CAVI/RECORD")
            ProgressBar1.Maximum = xmlnode.Count
            ProgressBar1.Minimum = 1

            ' Same log naming as the heading import, with the suffix [TABLE_CABLE], overwritten on
            ' each run.
            CevoXMLimportLOGFILE = Path.GetDirectoryName(CevoXMLprojectNAME) & "\" & Path.GetFileNameWithoutExtension(CevoXMLprojectNAME) & " - XML LogFILE import [TABLE_CABLE].txt"
            LogFILEwriter = My.Computer.FileSystem.OpenTextFileWriter(CevoXMLimportLOGFILE, False)

            Dim Record As Integer = 1

            ' -- prende varie sottoclassi del TABELLA_CAVI 
            For Each xmlMainnode In xmlnode
                ' Pass one: validate the cable code and insert the cable row.
                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()

                Dim _REVISIONE_CAVO As String = Nothing
                Dim _CAVO As String = Nothing
                Dim _CODICE_CAVO As String = Nothing
                Dim _QUADRO_RIFERIMENTO As String = Nothing
                Dim _DA_QUADRO As String = Nothing
                Dim _DA_MORSETTIERA As String = Nothing
                Dim _A_QUADRO As String = Nothing
                Dim _A_MORSETTIERA As String = Nothing
                Dim LivelloCavo As String = Nothing
                Dim _LUNGHEZZA_INIZIALE As String = Nothing
                Dim _LUNGHEZZA_FINALE As String = Nothing
                Dim _LUNGHEZZA_TOTALE As String = Nothing
                Dim _REVISIONE_BOBINA As String = Nothing
                Dim _BOBINA As String = Nothing
                Dim _CHECK_CAVO As String = Nothing
                Dim _NOTE_CAVO As String = Nothing
                Dim _WP_AREA_IMPIANTO As String = Nothing

                ' Every listed attribute must be present, otherwise .Value throws and the import
                ' stops. _CHECK_CAVO, _REVISIONE_BOBINA and _BOBINA are read here, so they must
                ' exist too, but they are not written to the insert.
                _REVISIONE_CAVO = xmlMainnode.Attributes.GetNamedItem("REVISIONE_CAVO").Value
                _CAVO = xmlMainnode.Attributes.GetNamedItem("CAVO").Value
                _CODICE_CAVO = xmlMainnode.Attributes.GetNamedItem("CODICE_CAVO").Value
                _QUADRO_RIFERIMENTO = xmlMainnode.Attributes.GetNamedItem("QUADRO_RIFERIMENTO").Value
                _DA_QUADRO = xmlMainnode.Attributes.GetNamedItem("DA_QUADRO").Value
                _DA_MORSETTIERA = xmlMainnode.Attributes.GetNamedItem("DA_MORSETTIERA").Value
                _A_QUADRO = xmlMainnode.Attributes.GetNamedItem("A_QUADRO").Value
                _A_MORSETTIERA = xmlMainnode.Attributes.GetNamedItem("A_MORSETTIERA").Value
                LivelloCavo = xmlMainnode.Attributes.GetNamedItem("LIVELLO_CAVO").Value
                _LUNGHEZZA_INIZIALE = xmlMainnode.Attributes.GetNamedItem("LUNGHEZZA_INIZIALE").Value
                _LUNGHEZZA_FINALE = xmlMainnode.Attributes.GetNamedItem("LUNGHEZZA_FINALE").Value
                _LUNGHEZZA_TOTALE = xmlMainnode.Attributes.GetNamedItem("LUNGHEZZA_TOTALE").Value
                _REVISIONE_BOBINA = xmlMainnode.Attributes.GetNamedItem("REVISIONE_BOBINA").Value
                _BOBINA = xmlMainnode.Attributes.GetNamedItem("BOBINA").Value
                _CHECK_CAVO = xmlMainnode.Attributes.GetNamedItem("CHECK_CAVO").Value
                _NOTE_CAVO = xmlMainnode.Attributes.GetNamedItem("NOTE_CAVO").Value
                _WP_AREA_IMPIANTO = xmlMainnode.Attributes.GetNamedItem("WP_AREA_IMPIANTO").Value

                ' This name is only used for the temporary DataTable "Tmp_TABLE_CABLE" that
                ' receives the lookup result.
                Dim TableCABLEdbTABLE As String = "TABLE_CABLE"

                Dim sysTableCABLEdbTABLECampo As String = "CABLE_CODE"
                Dim sysTableCABLEdbTABLECampoValore As String = _CODICE_CAVO

                ' A new connection is opened for each record and closed at the end of the
                ' iteration. It is held in the method-level variable so that Finally can dispose
                ' it if an exception leaves it open.
                cnTableCABLEdbTABLE = New SQLiteConnection
                cnTableCABLEdbTABLE.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                cnTableCABLEdbTABLE.Open()

                ' -- ricerca e confronto il codice del cavo nella tabella di sistema SYSTEM_CABLE
                Dim sqlTABLECABLESYSTEMWIRE As String
                ' The column name is a fixed literal, and the XML value is passed as the
                ' @CampoValore parameter, so quotes in a cable code need no escaping in this
                ' lookup.
                sqlTABLECABLESYSTEMWIRE = "SELECT * FROM " &
                                           "SYSTEM_CABLE WHERE " & sysTableCABLEdbTABLECampo & " = @CampoValore ;"

                Dim myTABLECABLEsystemWIRE As New DataSet
                Dim mydaTABLECABLEsystemWIRE As New SQLiteDataAdapter(sqlTABLECABLESYSTEMWIRE, cnTableCABLEdbTABLE)
                mydaTABLECABLEsystemWIRE.SelectCommand.Parameters.AddWithValue("@CampoValore", sysTableCABLEdbTABLECampoValore)
                Dim mycbTABLECABLEsystemWIRE As New SQLiteCommandBuilder(mydaTABLECABLEsystemWIRE)
                ' Fill creates the Tmp_TABLE_CABLE table in a fresh DataSet, so the row count
                ' reflects only this cable code.
                mydaTABLECABLEsystemWIRE.Fill(myTABLECABLEsystemWIRE, "Tmp_" & TableCABLEdbTABLE)
                ' Count - 1 <> -1 is true exactly when at least one SYSTEM_CABLE row matched. For
                ' example, 0 rows gives -1 and the cable is logged as not imported.
                If myTABLECABLEsystemWIRE.Tables("Tmp_" & TableCABLEdbTABLE).Rows.Count - 1 <> -1 Then

                    Dim strDATAset As String = "TABLE_CABLE"
                    Dim strQuery As String = Nothing

                    ' The three lengths are written unquoted through SqlNumber and are not
                    ' defaulted. An empty or non-numeric length throws a FormatException that ends
                    ' the import, and cables inserted before it remain. The text columns are
                    ' escaped; PROJECT_FRAMEWORK is taken from settings as-is.
                    strQuery = "INSERT INTO " & strDATAset & " (PROJECT_FRAMEWORK,CABLE_REVISION,CABLE_NAME,CABLE_CODE,CABLE_REFERENCE_BOARD," &
                                                               "CABLE_FROM_BOARD,CABLE_FROM_TERMINAL,CABLE_TO_BOARD,CABLE_TO_TERMINAL," &
                                                               "CABLE_NOISE_LEVEL,CABLE_LENGTH_INITIAL,CABLE_LENGTH_FINAL,CABLE_LENGTH_PRELIMINARY," &
                                                               "CABLE_NOTE,WP_CABLE_AREA) " &
                                                               "VALUES ('" & My.Settings.CavplusE_PrjDB_Framework & "','" & EscapeSqlText(_REVISIONE_CAVO) & "','" & EscapeSqlText(_CAVO) & "','" & EscapeSqlText(_CODICE_CAVO) & "','" &
                                                                            EscapeSqlText(_QUADRO_RIFERIMENTO) & "','" & EscapeSqlText(_DA_QUADRO) & "','" & EscapeSqlText(_DA_MORSETTIERA) & "','" & EscapeSqlText(_A_QUADRO) & "','" & EscapeSqlText(_A_MORSETTIERA) & "','" &
                                                                            EscapeSqlText(LivelloCavo) & "'," & SqlNumber(_LUNGHEZZA_INIZIALE) & "," & SqlNumber(_LUNGHEZZA_FINALE) & "," & SqlNumber(_LUNGHEZZA_TOTALE) & ",'" & EscapeSqlText(_NOTE_CAVO) & "','" & EscapeSqlText(_WP_AREA_IMPIANTO) &
                                                                            "');"
                    ' A success line is logged only when XMLQueryUpdate reports True; a False
                    ' result is not logged.
                    If XMLQueryUpdate(strQuery) = True Then
                        ' >> scrive il file di LOG
                        LogFILEwriter.WriteLine("Cable Name: " & _CAVO)
                        LogFILEwriter.WriteLine("Import data successfully !" & vbCrLf)
                    End If
                Else
                    ' >> scrive il file di LOG
                    LogFILEwriter.WriteLine(">>>>> DATA ERROR <<<<<")
                    LogFILEwriter.WriteLine("Cable Name: " & _CAVO)
                    LogFILEwriter.WriteLine("System Cable Code: " & _CODICE_CAVO & " NOT PRESENT ...")
                    LogFILEwriter.WriteLine("ATTENTION data not IMPORTED !!!" & vbCrLf)
                    ' >> TextBoxLog.AppendText
                    TextBox2.AppendText(">>>>> DATA ERROR TABELLA_CAVI <<<<<" & vbCrLf)
                    TextBox2.AppendText("Cable Name: " & _CAVO & vbCrLf)
                    TextBox2.AppendText("System Cable Code: " & _CODICE_CAVO & " NOT PRESENT ..." & vbCrLf)
                    TextBox2.AppendText("ATTENTION data not IMPORTED !!!" & vbCrLf & vbCrLf)
                End If

                ' The connection is released every iteration, so at most one lookup connection is
                ' open at a time.
                cnTableCABLEdbTABLE.Close()
                cnTableCABLEdbTABLE.Dispose()

                ProgressBar1.Value = Record
                TextBox1.Text = "Record n.: " & (Record).ToString & " / " & xmlnode.Count
                Record += 1

                Application.DoEvents()
            Next

            ' -- rilegge i dati della TABELLA di Cavo e valida correttamente se il filo nella tabella SYSTEM_WIRE è presente
            i = 1
            ' Pass two: reports records whose wire code is absent from SYSTEM_WIRE. Nothing is
            ' inserted or removed, so the cable rows from pass one stay even when their wire code
            ' is unknown.
            For Each xmlMainnode In xmlnode
                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()

                Dim _CAVO As String = Nothing
                Dim _CODICE_CAVO As String = Nothing
                Dim _CODICE_FILO As String = Nothing

                ' CODICE_FILO is first read in this pass, so a record missing it fails here, after
                ' pass one has already inserted the cables.
                _CAVO = xmlMainnode.Attributes.GetNamedItem("CAVO").Value
                _CODICE_CAVO = xmlMainnode.Attributes.GetNamedItem("CODICE_CAVO").Value
                _CODICE_FILO = xmlMainnode.Attributes.GetNamedItem("CODICE_FILO").Value

                Dim TableWIREdbTABLE As String = "TABLE_CABLE"

                ' The lookup matches the record's CODICE_FILO against WIRE_CODE in SYSTEM_WIRE,
                ' again passed as a parameter.
                Dim sysTableWIREdbTABLECampo As String = "WIRE_CODE"
                Dim sysTableWIREdbTABLECampoValore As String = _CODICE_FILO

                ' -- ricerca e confronto il codice del conductor del filo nella tabella di sistema SYSTEM_WIRE
                Dim cnTableWIREdbTABLE As New SQLiteConnection
                ' Each record opens its own connection here too, closed at the end of the same
                ' iteration.
                cnTableWIREdbTABLE.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                cnTableWIREdbTABLE.Open()

                Dim sqlTABLEWIRESYSTEMWIRE As String
                sqlTABLEWIRESYSTEMWIRE = "SELECT * FROM " &
                                          "SYSTEM_WIRE WHERE " & sysTableWIREdbTABLECampo & " = @CampoValore ;"

                Dim myTABLEWIREsystemWIRE As New DataSet
                Dim mydaTABLEWIREsystemWIRE As New SQLiteDataAdapter(sqlTABLEWIRESYSTEMWIRE, cnTableWIREdbTABLE)
                mydaTABLEWIREsystemWIRE.SelectCommand.Parameters.AddWithValue("@CampoValore", sysTableWIREdbTABLECampoValore)
                Dim mycbTABLEWIREsystemWIRE As New SQLiteCommandBuilder(mydaTABLEWIREsystemWIRE)
                ' Tmp_TABLE_CABLE is only the name of the DataTable created in this fresh DataSet;
                ' the rows come from SYSTEM_WIRE.
                mydaTABLEWIREsystemWIRE.Fill(myTABLEWIREsystemWIRE, "Tmp_" & TableWIREdbTABLE)
                ' Count - 1 = -1 means no SYSTEM_WIRE row matched, which is the only case
                ' reported.
                If myTABLEWIREsystemWIRE.Tables("Tmp_" & TableWIREdbTABLE).Rows.Count - 1 = -1 Then
                    ' >> scrive il file di LOG
                    LogFILEwriter.WriteLine(">>>>> DATA ERROR <<<<<")
                    LogFILEwriter.WriteLine("Cable Name: " & _CAVO)
                    LogFILEwriter.WriteLine("Cable Code: " & _CODICE_CAVO)
                    LogFILEwriter.WriteLine("System Wire Code: " & _CODICE_FILO)
                    LogFILEwriter.WriteLine("ATTENTION WIRE CODE not present in SYSTEM_WIRE !!!" & vbCrLf)
                    ' >> TextBoxLog.AppendText
                    TextBox2.AppendText(">>>>> DATA ERROR TABELLA_CAVI <<<<<" & vbCrLf)
                    TextBox2.AppendText("Cable Name: " & _CAVO & vbCrLf)
                    TextBox2.AppendText("Cable Code: " & _CODICE_CAVO & vbCrLf)
                    TextBox2.AppendText("System Wire Code: " & _CODICE_FILO & vbCrLf)
                    TextBox2.AppendText("ATTENTION WIRE CODE not present in SYSTEM_WIRE !!!" & vbCrLf & vbCrLf)
                End If

                ' Closing and disposing here keeps one connection open at most per record.
                cnTableWIREdbTABLE.Close()
                cnTableWIREdbTABLE.Dispose()

                ' The counter restarts at 1, so the progress bar runs from start to end again for
                ' this pass.
                ProgressBar1.Value = i
                TextBox1.Text = "Record n.: " & (i).ToString & " / " & xmlnode.Count
                i += 1

                Application.DoEvents()
            Next

            ' -- rilegge i dati della TABELLA di Cavo e valida correttamente se il filo nella tabella SYSTEM_WIRE_CONNECTION è presente
            i = 1
            ' Pass three repeats pass two against SYSTEM_WIRE_CONNECTION, with the same WIRE_CODE
            ' match and the same report-only behaviour.
            For Each xmlMainnode In xmlnode
                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()

                Dim _CAVO As String = Nothing
                Dim _CODICE_CAVO As String = Nothing
                Dim _CODICE_FILO As String = Nothing

                _CAVO = xmlMainnode.Attributes.GetNamedItem("CAVO").Value
                _CODICE_CAVO = xmlMainnode.Attributes.GetNamedItem("CODICE_CAVO").Value
                _CODICE_FILO = xmlMainnode.Attributes.GetNamedItem("CODICE_FILO").Value

                Dim TableWIREdbTABLE As String = "TABLE_CABLE"

                Dim sysTableWIREdbTABLECampo As String = "WIRE_CODE"
                Dim sysTableWIREdbTABLECampoValore As String = _CODICE_FILO

                ' -- ricerca e confronto il codice del conductor del filo nella tabella di sistema SYSTEM_WIRE_CONNECTION
                Dim cnTableWIREdbTABLE As New SQLiteConnection
                cnTableWIREdbTABLE.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                cnTableWIREdbTABLE.Open()

                Dim sqlTABLEWIRESYSTEMWIRECONNECTION As String
                ' Only the table differs from pass two; the column and the @CampoValore parameter
                ' are the same.
                sqlTABLEWIRESYSTEMWIRECONNECTION = "SELECT * FROM " &
                                                    "SYSTEM_WIRE_CONNECTION WHERE " & sysTableWIREdbTABLECampo & " = @CampoValore ;"

                Dim myTABLEWIREsystemWIRECONNECTION As New DataSet
                Dim mydaTABLEWIREsystemWIRECONNECTION As New SQLiteDataAdapter(sqlTABLEWIRESYSTEMWIRECONNECTION, cnTableWIREdbTABLE)
                mydaTABLEWIREsystemWIRECONNECTION.SelectCommand.Parameters.AddWithValue("@CampoValore", sysTableWIREdbTABLECampoValore)
                Dim mycbTABLEWIREsystemWIRECONNECTION As New SQLiteCommandBuilder(mydaTABLEWIREsystemWIRECONNECTION)
                mydaTABLEWIREsystemWIRECONNECTION.Fill(myTABLEWIREsystemWIRECONNECTION, "Tmp_" & TableWIREdbTABLE)
                ' A record is reported when no SYSTEM_WIRE_CONNECTION row has its wire code. A
                ' code can therefore be reported in both pass two and pass three.
                If myTABLEWIREsystemWIRECONNECTION.Tables("Tmp_" & TableWIREdbTABLE).Rows.Count - 1 = -1 Then
                    ' >> scrive il file di LOG
                    LogFILEwriter.WriteLine(">>>>> DATA ERROR <<<<<")
                    LogFILEwriter.WriteLine("Cable Name: " & _CAVO)
                    LogFILEwriter.WriteLine("Cable Code: " & _CODICE_CAVO)
                    LogFILEwriter.WriteLine("System Wire Connection Code: " & _CODICE_FILO)
                    LogFILEwriter.WriteLine("ATTENTION WIRE CODE not present in SYSTEM_WIRE_CONNECTION !!!" & vbCrLf)
                    ' >> TextBoxLog.AppendText
                    TextBox2.AppendText(">>>>> DATA ERROR TABELLA_CAVI <<<<<" & vbCrLf)
                    TextBox2.AppendText("Cable Name: " & _CAVO & vbCrLf)
                    TextBox2.AppendText("Cable Code: " & _CODICE_CAVO & vbCrLf)
                    TextBox2.AppendText("System Wire Connection Code: " & _CODICE_FILO & vbCrLf)
                    TextBox2.AppendText("ATTENTION WIRE CODE not present in SYSTEM_WIRE_CONNECTION !!!" & vbCrLf & vbCrLf)
                End If

                cnTableWIREdbTABLE.Close()
                cnTableWIREdbTABLE.Dispose()

                ProgressBar1.Value = i
                TextBox1.Text = "Record n.: " & (i).ToString & " / " & xmlnode.Count
                i += 1

                Application.DoEvents()
            Next

            ' The log is closed before it is opened, so all three passes' lines are on disk when
            ' the viewer reads it.
            LogFILEwriter.Close()
            Process.Start(CevoXMLimportLOGFILE)

            ' The TABELLA_CAVI entry is selected in the check list only if GetCheckListItemIndex
            ' finds it, that is, returns something other than -1.
            TABELLACheck = GetCheckListItemIndex("TABELLA_CAVI", C1CheckList1)
            If TABELLACheck <> -1 Then C1CheckList1.SelectedIndex = TABELLACheck

            ' The button is disabled even when some cables were rejected;
            ' DeleteTABLEOFCABLEButton_Click must run before the import can be repeated.
            ImportTABLEOFCABLEButton.Enabled = False

            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            ' Disposes the pass-one connection if an exception left it open. Disposing it again
            ' after the normal per-record Dispose has no further effect.
            If cnTableCABLEdbTABLE IsNot Nothing Then cnTableCABLEdbTABLE.Dispose()
            If LogFILEwriter IsNot Nothing Then LogFILEwriter.Dispose()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Empties TABLE_CABLE and re-enables the cable import. The statement and the result are shown
    ''' in TextBox2.
    ''' </summary>
    Private Sub DeleteTABLEOFCABLEButton_Click(sender As System.Object, e As System.EventArgs) Handles DeleteTABLEOFCABLEButton.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            ' TextBox2 is cleared so that only this delete's output shows, replacing any
            ' rejected-cable messages from the last import.
            TextBox2.Text = Nothing

            Dim strDATAset As String = "TABLE_CABLE"
            Dim strQuery As String = Nothing

            ' With no WHERE clause every TABLE_CABLE row is removed, whatever its
            ' PROJECT_FRAMEWORK.
            strQuery = "DELETE FROM " & strDATAset & ";"
            If XMLQueryUpdate(strQuery) = True Then
                ' >> scrive il file di LOG
                TextBox2.AppendText(">>>>> DELETE DATA <<<<<" & vbCrLf)
                TextBox2.AppendText(strQuery & vbCrLf)
                TextBox2.AppendText("Delete data successfully !" & vbCrLf & vbCrLf)
            End If

            ' Re-enabling happens even if XMLQueryUpdate returned False, so a re-import may run on
            ' a table that was not emptied.
            ImportTABLEOFCABLEButton.Enabled = True

            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

End Class
End Namespace
