Imports CavplusENTERPRISE.CavplusUsers.CavplusMyUserSettings
Imports CavplusENTERPRISE.CavplusMyLic.CavplusLicenze

Namespace CavplusENTERPRISE
Partial Public Class CavplusImportCEVOXML
    Inherits C1.Win.Ribbon.C1RibbonForm

#Region "Import TABELLA_INTERCONNESSIONI"
    ''' <summary>
    ''' Handles the interconnection import from start to finish. It inserts each
    ''' TABELLA_INTERCONNESSIONI record whose cable already exists and logs the result of each
    ''' record. It then checks every cable's interconnection count against its wire-connection
    ''' count, opens the log and selects this table in C1CheckList1.
    ''' </summary>
    Private Sub ImportCONNECTIONButton_Click(sender As Object, e As EventArgs) Handles ImportCONNECTIONButton.Click
        Try

            ' The nodes are collected once, and both the loop and the "/ total" text in TextBox1
            ' use the same list's Count.
            Dim ConnectionList As Xml.XmlNodeList
            Dim xmlImportFile As Xml.XmlDocument = New Xml.XmlDocument()

            ' The XML path comes from the class field CevoXMLprojectNAME, and the log file below
            ' takes its folder and base name from the same path.
            xmlImportFile.Load(CevoXMLprojectNAME)
            ' Records are RECORD elements under CavplusEVO/TABELLA_INTERCONNESSIONI, and each
            ' field is an attribute. If the path does not match, the list is empty and the loop
            ' does nothing.
            ConnectionList = xmlImportFile.SelectNodes("CavplusEVO/TABELLA_INTERCONNESSIONI/RECORD")
            '----
            ProgressBar1.Maximum = ConnectionList.Count
            ' Minimum is 1 because conteggio starts at 1 and is assigned to Value, so Value runs
            ' from 1 to Count.
            ProgressBar1.Minimum = 1
            '----
            CevoXMLimportLOGFILE = (IO.Path.GetDirectoryName(CevoXMLprojectNAME)) & "\" & (IO.Path.GetFileNameWithoutExtension(CevoXMLprojectNAME)) & " - XML LogFILE import [TABLE_INTERCONNECTION].txt"

            ' The log goes in the XML file's folder: Plant.xml gives "Plant - XML LogFILE import
            ' [TABLE_INTERCONNECTION].txt" next to it.
            Dim Mylist As IO.StreamWriter
            ' False overwrites the log, so it only ever holds the latest run for this table.
            Mylist = My.Computer.FileSystem.OpenTextFileWriter(CevoXMLimportLOGFILE, False)
            '----
            Dim conteggio As Integer = 1
            '----
            For Each ComponentItemNode As Xml.XmlNode In ConnectionList
                ' The wait cursor is set inside the loop, so it is not shown when the list is
                ' empty. The Finally block restores it either way.
                Me.Cursor = Cursors.WaitCursor
                ' Lets the form repaint between records so the cursor, progress bar and counters
                ' stay visible during a long import.
                Application.DoEvents()
                '----
                Dim CAVO As String = Nothing
                ' All six values stay as raw attribute text. None is trimmed or converted before
                ' it is placed into the SQL.
                Dim CONNECTION_REVISION As String = Nothing
                Dim CONNECTION_FROM As String = Nothing
                Dim CONNECTION_TO As String = Nothing
                Dim CONNECTION_NOTE As String = Nothing
                Dim CONNECTION_MEMO As String = Nothing
                '----
                CAVO = (ComponentItemNode.Attributes.GetNamedItem("CAVO").Value)
                ' GetNamedItem returns Nothing for an absent attribute, so a record lacking any of
                ' these attributes makes .Value throw. The Catch block then ends the whole import
                ' at that record.
                CONNECTION_REVISION = (ComponentItemNode.Attributes.GetNamedItem("REVISIONE_CONNESSIONE").Value)
                CONNECTION_FROM = (ComponentItemNode.Attributes.GetNamedItem("PARTENZA_CONNESSIONE").Value)
                CONNECTION_TO = (ComponentItemNode.Attributes.GetNamedItem("ARRIVO_CONNESSIONE").Value)
                CONNECTION_NOTE = (ComponentItemNode.Attributes.GetNamedItem("NOTE_CONNESSIONE").Value)
                CONNECTION_MEMO = (ComponentItemNode.Attributes.GetNamedItem("MEMO_CONNESSIONE").Value)
                '----
                'VERIFICA ESISTENZA CAVO IN TABLE_CABLE
                Dim jTable As String = "TABLE_INTERCONNECTION"
                ' The cable name is looked up in TABLE_CABLE. jTable only names the temporary
                ' DataTable and the INSERT target.
                Dim jField As String = "CABLE_NAME"
                ' jCode is the cable name from the XML, and the WHERE clause compares it with "="
                ' against CABLE_NAME.
                Dim jCode As String = CAVO
                '*******************************************

                Dim jConnection As New SQLite.SQLiteConnection
                Dim jSQLString As String
                Dim jDataset As DataSet
                Dim jAdapter As SQLite.SQLiteDataAdapter
                Dim jSQLBuilder As SQLite.SQLiteCommandBuilder

                ' Each record opens its own connection and closes it after the lookup.
                jConnection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                ' This connection stays open while XMLQueryUpdate runs the insert, and it is
                ' closed only at the end of the iteration, whether or not the insert happened.
                jConnection.Open()

                ' Quotes are doubled so a name like O'Brien becomes 'O''Brien' and stays inside
                ' the SQL literal.
                jSQLString = ("SELECT * FROM TABLE_CABLE WHERE " & jField & " = '" & Replace(jCode, "'", "''") & "' ;")
                ' A new DataSet per record keeps earlier lookups from adding rows to the table
                ' checked below.
                jDataset = New DataSet
                jAdapter = New SQLite.SQLiteDataAdapter(jSQLString, jConnection)
                jSQLBuilder = New SQLite.SQLiteCommandBuilder(jAdapter)
                ' The rows come from TABLE_CABLE but are stored under the DataTable name
                ' "Tmp_TABLE_INTERCONNECTION". The If below reads that same name, so the two
                ' strings must match.
                jAdapter.Fill(jDataset, "Tmp_" & jTable)

                ' Count - 1 <> -1 means at least one matching cable. An interconnection is only
                ' inserted for a cable that already exists in TABLE_CABLE.
                If (jDataset.Tables("Tmp_" & jTable).Rows.Count - 1) <> -1 Then
                    'IMPORTAZIONE ELEMENTO
                    Dim pSQLQuery As String = Nothing
                    ' Every value is a quoted text literal with its quotes doubled, so a note such
                    ' as "it's loose" is stored as written.
                    pSQLQuery = "INSERT INTO " & jTable & " " &
                                "(CABLE_NAME, CONNECTION_REVISION, CONNECTION_FROM, CONNECTION_TO, CONNECTION_NOTE, CONNECTION_MEMO) " &
                                "VALUES ('" & Replace(CAVO, "'", "''") & "','" & Replace(CONNECTION_REVISION, "'", "''") & "','" & Replace(CONNECTION_FROM, "'", "''") & "','" & Replace(CONNECTION_TO, "'", "''") & "','" & Replace(CONNECTION_NOTE, "'", "''") & "','" & Replace(CONNECTION_MEMO, "'", "''") & "');"
                    '----
                    If XMLQueryUpdate(pSQLQuery) = True Then
                        ' Success is logged only when XMLQueryUpdate returns True. For any other
                        ' result nothing is written for this record and TextBox2 shows no error.
                        Mylist.WriteLine("Cable Name CONNECTION:" & CAVO)
                        Mylist.WriteLine("Import data successfully !" & vbCrLf)
                    End If
                Else
                    ' Rejected records go both to the log and to TextBox2, so errors are visible
                    ' without opening the log.
                    Mylist.WriteLine(">>>>> DATA ERROR <<<<<")
                    Mylist.WriteLine("Cable Name CONNECTION:" & CAVO)
                    Mylist.WriteLine("Cable NOT PRESENT ...")
                    Mylist.WriteLine("ATTENTION data not IMPORTED !!!" & vbCrLf)
                    '----
                    TextBox2.AppendText(">>>>> DATA ERROR TABELLA_INTERCONNESSIONI <<<<<" & vbCrLf)
                    ' TextBox2 is not cleared by this handler, so its messages add to whatever a
                    ' previous action left there.
                    TextBox2.AppendText("Cable Name CONNECTION:" & CAVO & vbCrLf)
                    TextBox2.AppendText("Cable NOT PRESENT ..." & vbCrLf)
                    TextBox2.AppendText("ATTENTION data not IMPORTED !!!" & vbCrLf & vbCrLf)
                End If

                '----
                jConnection.Close()
                ' With one connection per record, N records cost N opens and closes of the project
                ' database.
                jConnection.Dispose()
                '----
                ProgressBar1.Value = (conteggio)
                ' Shows the 1-based position, for example "Record n.: 3 / 12" for the third of
                ' twelve records.
                TextBox1.Text = "Record n.: " & (conteggio.ToString) & " / " & (ConnectionList.Count)
                conteggio = conteggio + 1
                Application.DoEvents()
            Next

            '---- VERIFICA NUMERO INERCONNESSIONI INSERITE 
            Dim pConnection As New SQLite.SQLiteConnection
            ' This second pass runs after every record has been handled. It checks each cable in
            ' TABLE_CABLE, so interconnections already in the table from earlier runs are counted
            ' along with the ones from this file.
            Dim pSQLString As String
            Dim pDataset As DataSet
            Dim pAdapter As SQLite.SQLiteDataAdapter
            Dim pSQLBuilder As SQLite.SQLiteCommandBuilder

            '2 Configurazione e Apertura connessione al DB.
            pConnection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            ' pConnection stays open for the whole check loop, and each cable in that loop opens
            ' two further connections of its own.
            pConnection.Open()

            '3 - Creazione stringa SQL di Ricerca per estrazione dati
            '-- ricerca dati nella TABELLA .....:
            pSQLString = ("SELECT * FROM TABLE_CABLE")
            pDataset = New DataSet
            pAdapter = New SQLite.SQLiteDataAdapter(pSQLString, pConnection)
            pSQLBuilder = New SQLite.SQLiteCommandBuilder(pAdapter)
            ' All TABLE_CABLE rows are loaded once, and the loop reads only their CABLE_NAME
            ' column.
            pAdapter.Fill(pDataset, "tmp_TABLE_CABLE")
            ' The check loop is 0-based, so the counter and the progress bar range restart at 0.
            conteggio = 0
            '--
            If (pDataset.Tables("tmp_TABLE_CABLE").Rows.Count - 1) <> -1 Then
                ' Maximum is Count - 1 because Value runs from 0 to Count - 1. With 10 cables the
                ' bar goes 0 to 9, and the text reads "Record n.: 9 / 9" at the end.
                ProgressBar1.Maximum = (pDataset.Tables("tmp_TABLE_CABLE").Rows.Count - 1)
                ProgressBar1.Minimum = 0
                '--
                For r As Integer = 0 To (pDataset.Tables("tmp_TABLE_CABLE").Rows.Count - 1)
                    '--
                    Dim pTable As String = "TABLE_INTERCONNECTION"
                    ' Both counts stay 0 when their query returns no row, and 0 > 0 raises no
                    ' error.
                    Dim LimiteNumeroDiInterconnessioni As Integer = 0
                    ' The limit is the number of wire connections defined for the cable's system
                    ' code. The inserted count is the number of TABLE_INTERCONNECTION rows with
                    ' the same cable name.
                    Dim NumeroDiInterconnessioniInserite As Integer = 0
                    '----
                    Dim cConnection As New SQLite.SQLiteConnection
                    Dim cSQLString As String
                    Dim cDataset As DataSet
                    Dim cAdapter As SQLite.SQLiteDataAdapter
                    Dim cSQLBuilder As SQLite.SQLiteCommandBuilder

                    '2 Configurazione e Apertura connessione al DB.
                    cConnection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                    ' Each of the two counts uses its own short-lived connection, which is closed
                    ' before the next query opens.
                    cConnection.Open()

                    '3 - Creazione stringa SQL di Ricerca per estrazione dati
                    '-- ricerca dati nella TABELLA .....:
                    cSQLString = ("SELECT Count(SYSTEM_WIRE_CONNECTION.CONNECTION_NAME) AS ConteggioDiCONNECTION_NAME
                                         FROM (SYSTEM_CABLE LEFT JOIN SYSTEM_WIRE_CONNECTION ON SYSTEM_CABLE.WIRE_CODE = SYSTEM_WIRE_CONNECTION.WIRE_CODE) RIGHT JOIN TABLE_CABLE ON SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE
                                         GROUP BY TABLE_CABLE.CABLE_NAME, SYSTEM_CABLE.CABLE_CODE
                                         HAVING (((TABLE_CABLE.CABLE_NAME) = '" & Replace(pDataset.Tables("tmp_TABLE_CABLE").Rows(r)("CABLE_NAME").ToString(), "'", "''") & "'));")

                    ' The query counts CONNECTION_NAME along TABLE_CABLE to SYSTEM_CABLE (by
                    ' CABLE_CODE) to SYSTEM_WIRE_CONNECTION (by WIRE_CODE). COUNT skips the NULLs
                    ' from unmatched outer-join rows, so a cable with no system cable or no wire
                    ' connections gets a limit of 0.
                    cDataset = New DataSet
                    cAdapter = New SQLite.SQLiteDataAdapter(cSQLString, cConnection)
                    cSQLBuilder = New SQLite.SQLiteCommandBuilder(cAdapter)
                    cAdapter.Fill(cDataset, "Tmp_" & pTable)

                    ' Only Rows(0) is read, so if the grouping yields several rows for this name,
                    ' the first row sets the limit.
                    If (cDataset.Tables("Tmp_" & pTable).Rows.Count - 1) <> -1 Then
                        ' COUNT never yields NULL, so CInt always gets a number.
                        LimiteNumeroDiInterconnessioni = CInt(cDataset.Tables("Tmp_" & pTable).Rows(0)("ConteggioDiCONNECTION_NAME"))
                    End If
                    cConnection.Close()
                    cConnection.Dispose()

                    '-------------------------------------------------------
                    'conta il numeri di interconnessioni effettuati
                    Dim aConnection As New SQLite.SQLiteConnection
                    Dim aSQLString As String
                    Dim aDataset As DataSet
                    Dim aAdapter As SQLite.SQLiteDataAdapter
                    Dim aSQLBuilder As SQLite.SQLiteCommandBuilder

                    '2 Configurazione e Apertura connessione al DB.
                    aConnection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                    aConnection.Open()
                    '3 - Creazione stringa SQL di Ricerca per estrazione dati
                    '-- ricerca dati nella TABELLA .....:
                    aSQLString = ("SELECT Count(TABLE_INTERCONNECTION.CABLE_NAME) AS ConteggioDiCABLE_NAME
                                          FROM TABLE_CABLE LEFT JOIN TABLE_INTERCONNECTION ON TABLE_CABLE.CABLE_NAME = TABLE_INTERCONNECTION.CABLE_NAME
                                          GROUP BY TABLE_CABLE.CABLE_NAME
                                          HAVING (((TABLE_CABLE.CABLE_NAME) = '" & Replace(pDataset.Tables("tmp_TABLE_CABLE").Rows(r)("CABLE_NAME").ToString(), "'", "''") & "'));")
                    ' The LEFT JOIN keeps the cable even when it has no interconnections, and
                    ' COUNT of the joined CABLE_NAME then gives 0. With three matching rows it
                    ' gives 3.
                    aDataset = New DataSet
                    aAdapter = New SQLite.SQLiteDataAdapter(aSQLString, aConnection)
                    aSQLBuilder = New SQLite.SQLiteCommandBuilder(aAdapter)
                    ' The DataTable name "Tmp_TABLE_INTERCONNECTION" is used again here, but in a
                    ' new DataSet, so it does not clash with the limit query's table.
                    aAdapter.Fill(aDataset, "Tmp_" & pTable)
                    If (aDataset.Tables("Tmp_" & pTable).Rows.Count - 1) <> -1 Then
                        ' If the cable name is not found the query returns no row, and the
                        ' inserted count keeps its starting value of 0.
                        NumeroDiInterconnessioniInserite = CInt(aDataset.Tables("Tmp_" & pTable).Rows(0)("ConteggioDiCABLE_NAME"))
                    End If
                    ' Only a strictly higher count is reported. For example, a limit of 4 with 5
                    ' inserted is an error, while 4 or fewer passes silently.
                    If NumeroDiInterconnessioniInserite > LimiteNumeroDiInterconnessioni Then
                        '----
                        Mylist.WriteLine(">>>>> DATA ERROR <<<<<")
                        ' Written to the same log before it is closed, so the over-limit errors
                        ' follow the per-record lines.
                        Mylist.WriteLine("Cable Name:" & (pDataset.Tables("tmp_TABLE_CABLE").Rows(r)("CABLE_NAME")))
                        Mylist.WriteLine("ATTENTION NUMBER OF INTERCONNECTIONS INSERTED HIGHER THAN THE MAXIMUM ALLOWED !!!" & vbCrLf)
                        '----
                        TextBox2.AppendText(">>>>> DATA ERROR TABELLA_INTERCONNESSIONI <<<<<" & vbCrLf)
                        ' TextBox2 gets the same header as the missing-cable errors, so both kinds
                        ' of interconnection error appear under one heading.
                        TextBox2.AppendText("Cable Name:" & (pDataset.Tables("tmp_TABLE_CABLE").Rows(r)("CABLE_NAME")) & vbCrLf)
                        TextBox2.AppendText("ATTENTION NUMBER OF INTERCONNECTIONS INSERTED HIGHER THAN THE MAXIMUM ALLOWED !!!" & vbCrLf & vbCrLf)
                    End If

                    ' Closed before the next cable opens its own pair of connections, so at most
                    ' three connections are open at once.
                    aConnection.Close()
                    aConnection.Dispose()
                    '----
                    ProgressBar1.Value = (conteggio)
                    TextBox1.Text = "Record n.: " & (conteggio.ToString) & " / " & ((pDataset.Tables("tmp_TABLE_CABLE").Rows.Count - 1).ToString)
                    conteggio = conteggio + 1
                    ' Lets the bar and counter repaint between cables. In a long TABLE_CABLE this
                    ' check can take as long as the import itself.
                    Application.DoEvents()
                    '-------------------------------------------------------
                Next
            End If

            '--- FINE VERIFICA ----
            '----
            pConnection.Close()
            ' The outer connection is released only after the check loop, because the loop ran
            ' while it was open.
            pConnection.Dispose()
            '----
            Mylist.Close()
            ' Process.Start on a .txt path opens it with the program associated with that
            ' extension.
            Process.Start(CevoXMLimportLOGFILE)

            ' A return of -1 means the item is not in the list, and the selection is then left
            ' unchanged.
            Dim checkItemIndex = GetCheckListItemIndex("TABELLA_INTERCONNESSIONI", C1CheckList1)
            '----
            If checkItemIndex <> -1 Then
                ' This point is reached only when no exception occurred. The import button is then
                ' disabled, so a second import of this table needs
                ' DeleteTABLEINTERCONNECTIONButton_Click first, which enables it again.
                C1CheckList1.SelectedIndex = checkItemIndex
            End If
            '----
            ImportCONNECTIONButton.Enabled = False
            '----
            Me.Cursor = Cursors.Default
            ' After a failure the button stays enabled, so the import can be run again once the
            ' cause is dealt with.
            Application.DoEvents()
        Catch EX As Exception
            ' XML loading, a missing attribute and any SQLite call all end up here. The run stops,
            ' so the remaining records, the count check and the opening of the log are skipped.
            MsgBox(EX.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            '---- COPIA NEGLI APPUNTI IL MESSAGGIO DI ERRORE --
            Clipboard.Clear()
            ' The message and stack trace are copied to the clipboard so they can be pasted as
            ' they are.
            Clipboard.SetText(EX.Message & vbCrLf & "Stack Trace: " & vbCrLf & EX.StackTrace)
            '---------------------------------------------------
        Finally
            ' Restores the cursor on both paths, because an exception skips the reset inside Try.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Empties TABLE_INTERCONNECTION and enables ImportCONNECTIONButton again, which undoes the
    ''' disable at the end of a completed interconnection import.
    ''' </summary>
    Private Sub DeleteTABLEINTERCONNECTIONButton_Click(sender As Object, e As EventArgs) Handles DeleteTABLEINTERCONNECTIONButton.Click
        Try
            ' The cursor is set before the DELETE, and the Finally block restores it even when the
            ' statement throws.
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            '----
            TextBox2.Text = Nothing
            '----
            Dim jTable As String = "TABLE_INTERCONNECTION"
            ' The DELETE has no WHERE clause, so every row of the table is removed, whatever its
            ' cable or source file.
            Dim jSQLQuery As String = Nothing
            '----
            jSQLQuery = "DELETE FROM " & jTable & ";"
            '----
            If XMLQueryUpdate(jSQLQuery) = True Then
                ' The statement that was run is echoed into TextBox2, which was cleared above, so
                ' only this result is shown.
                TextBox2.AppendText(">>>>> DELETE DATA <<<<<" & vbCrLf)
                TextBox2.AppendText(jSQLQuery & vbCrLf)
                TextBox2.AppendText("Delete data successfully !" & vbCrLf & vbCrLf)
            End If
            '----
            ImportCONNECTIONButton.Enabled = True
            '----
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch EX As Exception
            MsgBox(EX.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            '---- COPIA NEGLI APPUNTI IL MESSAGGIO DI ERRORE --
            Clipboard.Clear()
            Clipboard.SetText(EX.Message & vbCrLf & "Stack Trace: " & vbCrLf & EX.StackTrace)
            '---------------------------------------------------
        Finally
            ' Restores the cursor on both paths, because an exception skips the reset inside Try.
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "Import TABELLA_PERCORSI"
    ''' <summary>
    ''' Imports routes. A route is accepted only if its CODICE_PERCORSO exists as ROUTE_CODE in
    ''' SYSTEM_ROUTE. No count check follows.
    ''' </summary>
    Private Sub ImportROUTEButton_Click(sender As Object, e As EventArgs) Handles ImportROUTEButton.Click
        ' Follows the same sequence as the interconnection import: load the XML, handle each
        ' record with a log line, then open the log, select the check-list item and disable the
        ' button.
        Try

            Dim RouteList As Xml.XmlNodeList
            Dim xmlImportFile As Xml.XmlDocument = New Xml.XmlDocument()

            ' The same CevoXMLprojectNAME file is loaded again, so each table import reads the XML
            ' file fresh from disk.
            xmlImportFile.Load(CevoXMLprojectNAME)
            ' Same layout as the interconnections: CavplusEVO/TABELLA_PERCORSI/RECORD with
            ' attribute fields.
            RouteList = xmlImportFile.SelectNodes("CavplusEVO/TABELLA_PERCORSI/RECORD")
            '----
            ProgressBar1.Maximum = RouteList.Count
            ' The bar runs from 1 to RouteList.Count, driven by the 1-based conteggio below.
            ProgressBar1.Minimum = 1
            '----
            CevoXMLimportLOGFILE = (IO.Path.GetDirectoryName(CevoXMLprojectNAME)) & "\" & (IO.Path.GetFileNameWithoutExtension(CevoXMLprojectNAME)) & " - XML LogFILE import [TABLE_ROUTE].txt"

            Dim Mylist As IO.StreamWriter
            ' This is a separate log with the suffix [TABLE_ROUTE], and it is overwritten on every
            ' run.
            Mylist = My.Computer.FileSystem.OpenTextFileWriter(CevoXMLimportLOGFILE, False)
            '----
            Dim conteggio As Integer = 1
            '----
            For Each ComponentItemNode As Xml.XmlNode In RouteList
                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()
                '----
                Dim REVISIONE_PERCORSO As String = Nothing
                ' A missing attribute among the five makes .Value throw, and the Catch block stops
                ' the import at that record.
                Dim PERCORSO As String = Nothing
                Dim CODICE_PERCORSO As String = Nothing
                Dim LUNGHEZZA_PERCORSO As String = Nothing
                Dim LIVELLO_PERCORSO As String = Nothing
                '----
                REVISIONE_PERCORSO = (ComponentItemNode.Attributes.GetNamedItem("REVISIONE_PERCORSO").Value)
                PERCORSO = (ComponentItemNode.Attributes.GetNamedItem("PERCORSO").Value)
                CODICE_PERCORSO = (ComponentItemNode.Attributes.GetNamedItem("CODICE_PERCORSO").Value)
                ' LUNGHEZZA_PERCORSO stays text and is inserted into ROUTE_LENGTH as a quoted
                ' literal, with no numeric conversion here.
                LUNGHEZZA_PERCORSO = (ComponentItemNode.Attributes.GetNamedItem("LUNGHEZZA_PERCORSO").Value)
                ' LIVELLO_PERCORSO is stored in ROUTE_NOISE_LEVEL.
                LIVELLO_PERCORSO = (ComponentItemNode.Attributes.GetNamedItem("LIVELLO_PERCORSO").Value)
                '----
                Dim jTable As String = "TABLE_ROUTE"
                Dim jField As String = "ROUTE_CODE"
                ' The lookup key is the route code, not the route name, so a record with any name
                ' passes if its code exists.
                Dim jCode As String = CODICE_PERCORSO
                '*******************************************

                Dim jConnection As New SQLite.SQLiteConnection
                Dim jSQLString As String
                Dim jDataset As DataSet
                Dim jAdapter As SQLite.SQLiteDataAdapter
                Dim jSQLBuilder As SQLite.SQLiteCommandBuilder

                jConnection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                ' Like the interconnection lookup, this opens one connection per record and closes
                ' it after the insert.
                jConnection.Open()

                ' Checked against SYSTEM_ROUTE, but the row is inserted into TABLE_ROUTE.
                jSQLString = ("SELECT * FROM SYSTEM_ROUTE WHERE " & jField & " = '" & Replace(jCode, "'", "''") & "' ;")
                jDataset = New DataSet
                jAdapter = New SQLite.SQLiteDataAdapter(jSQLString, jConnection)
                jSQLBuilder = New SQLite.SQLiteCommandBuilder(jAdapter)
                ' The table is stored as "Tmp_TABLE_ROUTE" although it holds SYSTEM_ROUTE rows,
                ' and the If below reads that same name.
                jAdapter.Fill(jDataset, "Tmp_" & jTable)

                ' A code found in SYSTEM_ROUTE is inserted even if TABLE_ROUTE already holds it,
                ' because no duplicate check is made before the INSERT.
                If (jDataset.Tables("Tmp_" & jTable).Rows.Count - 1) <> -1 Then
                    'IMPORTAZIONE ELEMENTO
                    Dim pSQLQuery As String = Nothing
                    ' PROJECT_FRAMEWORK comes from the settings, not from the XML, so every
                    ' imported route is tagged with the current framework.
                    pSQLQuery = "INSERT INTO " & jTable & " " &
                                "(PROJECT_FRAMEWORK,ROUTE_REVISION, ROUTE_NAME, ROUTE_CODE, ROUTE_LENGTH, ROUTE_NOISE_LEVEL) " &
                                "VALUES ('" & My.Settings.CavplusE_PrjDB_Framework & "','" & Replace(REVISIONE_PERCORSO, "'", "''") & "','" & Replace(PERCORSO, "'", "''") & "','" & Replace(CODICE_PERCORSO, "'", "''") & "','" & Replace(LUNGHEZZA_PERCORSO, "'", "''") & "','" & Replace(LIVELLO_PERCORSO, "'", "''") & "');"
                    '----
                    If XMLQueryUpdate(pSQLQuery) = True Then
                        ' As with interconnections, only a True result from XMLQueryUpdate is
                        ' logged. Other results leave no line for this record.
                        Mylist.WriteLine("Route Name: " & PERCORSO)
                        Mylist.WriteLine("Import data successfully !" & vbCrLf)
                    End If
                Else
                    Mylist.WriteLine(">>>>> DATA ERROR <<<<<")
                    Mylist.WriteLine("Route Name: " & PERCORSO)
                    ' The log gives both the route name and the missing code, because the lookup
                    ' is by code.
                    Mylist.WriteLine("System Route Code: " & CODICE_PERCORSO & " NOT PRESENT ...")
                    Mylist.WriteLine("ATTENTION data not IMPORTED !!!" & vbCrLf)
                    '----
                    TextBox2.AppendText(">>>>> DATA ERROR TABELLA_PERCORSI <<<<<" & vbCrLf)
                    ' The same three facts go to TextBox2, so a rejected route can be found by its
                    ' code without opening the log.
                    TextBox2.AppendText("Route Name: " & PERCORSO & vbCrLf)
                    TextBox2.AppendText("System Route Code: " & CODICE_PERCORSO & " NOT PRESENT ..." & vbCrLf)
                    TextBox2.AppendText("ATTENTION data not IMPORTED !!!" & vbCrLf & vbCrLf)
                End If


                '----
                jConnection.Close()
                jConnection.Dispose()
                '----
                ProgressBar1.Value = (conteggio)
                ' For example, the fifth of 40 routes shows "Record n.: 5 / 40" while the bar
                ' stands at 5.
                TextBox1.Text = "Record n.: " & (conteggio.ToString) & " / " & (RouteList.Count)
                conteggio = conteggio + 1
                Application.DoEvents()
            Next
            '----
            Mylist.Close()
            ' The log is opened only after Close, so the viewer sees every line written during the
            ' run.
            Process.Start(CevoXMLimportLOGFILE)
            '----
            Dim checkItemIndex = GetCheckListItemIndex("TABELLA_PERCORSI", C1CheckList1)
            '----
            If checkItemIndex <> -1 Then
                ' Reached only after a run with no exception. ImportROUTEButton is disabled next,
                ' until DelteTABLEROUTEButton_Click enables it again.
                C1CheckList1.SelectedIndex = checkItemIndex
            End If
            '----
            ImportROUTEButton.Enabled = False
            '----
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch EX As Exception
            ' The message box, the clipboard copy and the Finally cursor reset work the same way
            ' as in the interconnection import.
            MsgBox(EX.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            '---- COPIA NEGLI APPUNTI IL MESSAGGIO DI ERRORE --
            Clipboard.Clear()
            Clipboard.SetText(EX.Message & vbCrLf & "Stack Trace: " & vbCrLf & EX.StackTrace)
            '---------------------------------------------------
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Empties TABLE_ROUTE and enables ImportROUTEButton again, which undoes the disable at the end
    ''' of a completed route import.
    ''' </summary>
    Private Sub DelteTABLEROUTEButton_Click(sender As Object, e As EventArgs) Handles DelteTABLEROUTEButton.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            '----
            TextBox2.Text = Nothing
            '----
            Dim jTable As String = "TABLE_ROUTE"
            ' The DELETE has no WHERE clause, so all routes of every framework value are removed.
            Dim jSQLQuery As String = Nothing
            '----
            jSQLQuery = "DELETE FROM " & jTable & ";"
            '----
            If XMLQueryUpdate(jSQLQuery) = True Then
                TextBox2.AppendText(">>>>> DELETE DATA <<<<<" & vbCrLf)
                TextBox2.AppendText(jSQLQuery & vbCrLf)
                ' This line appears only when XMLQueryUpdate returns True. Otherwise TextBox2
                ' stays empty from the clearing above.
                TextBox2.AppendText("Delete data successfully !" & vbCrLf & vbCrLf)
            End If
            '----
            ImportROUTEButton.Enabled = True
            '----
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch EX As Exception
            MsgBox(EX.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            '---- COPIA NEGLI APPUNTI IL MESSAGGIO DI ERRORE --
            Clipboard.Clear()
            Clipboard.SetText(EX.Message & vbCrLf & "Stack Trace: " & vbCrLf & EX.StackTrace)
            '---------------------------------------------------
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "Import TABELLA_RIEMPIMENTI"
    ''' <summary>
    ''' Imports cable installations with no reference lookup. A record is reported as an error only
    ''' when XMLQueryUpdate returns something other than True.
    ''' </summary>
    Private Sub ImportCABLEINSTALLATIONButton_Click(sender As Object, e As EventArgs) Handles ImportCABLEINSTALLATIONButton.Click
        ' The records are processed in XML document order, and the ROUTE_SEQUENCE numbering below
        ' depends on that order.
        Try

            Dim CableInstallationList As Xml.XmlNodeList
            Dim xmlImportFile As Xml.XmlDocument = New Xml.XmlDocument()

            xmlImportFile.Load(CevoXMLprojectNAME)
            ' Same layout as the other tables: RECORD elements under
            ' CavplusEVO/TABELLA_RIEMPIMENTI, with the fields as attributes.
            CableInstallationList = xmlImportFile.SelectNodes("CavplusEVO/TABELLA_RIEMPIMENTI/RECORD")
            '----
            ProgressBar1.Maximum = CableInstallationList.Count
            ' The bar runs from 1 to CableInstallationList.Count, following the 1-based conteggio.
            ProgressBar1.Minimum = 1
            '----
            CevoXMLimportLOGFILE = (IO.Path.GetDirectoryName(CevoXMLprojectNAME)) & "\" & (IO.Path.GetFileNameWithoutExtension(CevoXMLprojectNAME)) & " - XML LogFILE import [TABLE_CABLE_INSTALLATION].txt"

            Dim Mylist As IO.StreamWriter
            ' A separate log with the suffix [TABLE_CABLE_INSTALLATION], overwritten on each run.
            Mylist = My.Computer.FileSystem.OpenTextFileWriter(CevoXMLimportLOGFILE, False)
            '----
            Dim conteggio As Integer = 1
            ' ROUTE_SEQUENCE counter per cable. passato holds the cable of the previous record.
            Dim conteggio_riempimenti As Integer = 0
            ' passato starts as Nothing, so a first record with a cable name differs from it and
            ' restarts the counter at 1.
            Dim passato As String = Nothing
            '----
            For Each ComponentItemNode As Xml.XmlNode In CableInstallationList
                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()
                '----
                Dim CAVO As String = Nothing
                ' Three attributes are read. A record missing any of them throws on .Value and
                ' stops the import through the Catch block.
                Dim INSTALLATION_REVISION As String = Nothing
                Dim ROUTE_NAME As String = Nothing
                '----
                CAVO = (ComponentItemNode.Attributes.GetNamedItem("CAVO").Value)
                INSTALLATION_REVISION = (ComponentItemNode.Attributes.GetNamedItem("REVISIONE_RIEMPIMENTO").Value)
                ' ROUTE_NAME is taken from PERCORSO as it is. Neither the cable nor the route is
                ' looked up before the insert.
                ROUTE_NAME = (ComponentItemNode.Attributes.GetNamedItem("PERCORSO").Value)
                '----
                Dim jTable As String = "TABLE_CABLE_INSTALLATION"

                '*******************************************
                If CAVO <> passato Then
                    ' For example, cables A, A, B, A in that order get ROUTE_SEQUENCE 1, 2, 1, 1.
                    ' Only a change from the previous record resets the counter, so a cable's
                    ' records must be adjacent to be numbered in one run.
                    conteggio_riempimenti = 1
                End If
                '------------------------------------------
                '----
                'IMPORTAZIONE ELEMENTO
                Dim pSQLQuery As String = Nothing
                ' ROUTE_SEQUENCE is the only value inserted as an unquoted number. All the others
                ' are quoted text with their quotes doubled.
                pSQLQuery = "INSERT INTO " & jTable & " " &
                            "(PROJECT_FRAMEWORK,CABLE_NAME,INSTALLATION_REVISION,ROUTE_NAME,ROUTE_SEQUENCE) " &
                            "VALUES ('" & My.Settings.CavplusE_PrjDB_Framework & "','" & Replace(CAVO, "'", "''") & "','" & Replace(INSTALLATION_REVISION, "'", "''") & "','" & Replace(ROUTE_NAME, "'", "''") & "'," & conteggio_riempimenti & ");"
                '----
                'PASSAGGIO DATO PER LA VERIFICA CONTEGGIO RIEMPIMENTI CAVO
                passato = CAVO
                ' The counter and passato are updated before the insert runs, so the next record's
                ' number does not depend on this insert's result.
                conteggio_riempimenti = conteggio_riempimenti + 1
                '--------
                If XMLQueryUpdate(pSQLQuery) = True Then
                    ' On success the log records both the cable and the route, because a single
                    ' cable can appear in many installation records.
                    Mylist.WriteLine("Cable Name: " & CAVO)
                    Mylist.WriteLine("Route Name: " & ROUTE_NAME)
                    Mylist.WriteLine("Import data successfully !" & vbCrLf)
                Else
                    ' Here the error branch depends on the insert result itself, since there is no
                    ' lookup. Any result other than True marks the record as not imported.
                    Mylist.WriteLine(">>>>> DATA ERROR <<<<<")
                    Mylist.WriteLine("Cable Name: " & CAVO)
                    Mylist.WriteLine("Route Name: " & ROUTE_NAME)
                    Mylist.WriteLine("ATTENTION data not IMPORTED !!!" & vbCrLf)
                    '----
                    TextBox2.AppendText(">>>>> DATA ERROR TABELLA_RIEMPIMENTI <<<<<" & vbCrLf)
                    ' TextBox2 gets the same cable and route pair, so the failed installation step
                    ' can be found without opening the log.
                    TextBox2.AppendText("Cable Name: " & CAVO & vbCrLf)
                    TextBox2.AppendText("Route Name: " & ROUTE_NAME & vbCrLf)
                    TextBox2.AppendText("ATTENTION data not IMPORTED !!!" & vbCrLf & vbCrLf)
                End If


                '----
                ProgressBar1.Value = (conteggio)
                ' For example, the 7th of 20 records shows "Record n.: 7 / 20" while the bar
                ' stands at 7.
                TextBox1.Text = "Record n.: " & (conteggio.ToString) & " / " & (CableInstallationList.Count)
                conteggio = conteggio + 1
                Application.DoEvents()
            Next
            '----
            Mylist.Close()
            ' The log is opened only after it is closed, so all of its lines are already written
            ' to disk.
            Process.Start(CevoXMLimportLOGFILE)
            '----
            Dim checkItemIndex = GetCheckListItemIndex("TABELLA_RIEMPIMENTI", C1CheckList1)
            '----
            If checkItemIndex <> -1 Then
                ' Reached only after a run with no exception. The import button is disabled right
                ' after this.
                C1CheckList1.SelectedIndex = checkItemIndex
            End If
            '----
            ImportCABLEINSTALLATIONButton.Enabled = False
            '----
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch EX As Exception
            ' A failure here also leaves ImportCABLEINSTALLATIONButton enabled, so the import can
            ' be run again.
            MsgBox(EX.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            '---- COPIA NEGLI APPUNTI IL MESSAGGIO DI ERRORE --
            Clipboard.Clear()
            Clipboard.SetText(EX.Message & vbCrLf & "Stack Trace: " & vbCrLf & EX.StackTrace)
            '---------------------------------------------------
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Empties TABLE_CABLE_INSTALLATION and enables ImportCABLEINSTALLATIONButton again, which
    ''' undoes the disable at the end of a completed installation import.
    ''' </summary>
    Private Sub DeleteTABLECABLEINSTALLATIONButton_Click(sender As Object, e As EventArgs) Handles DeleteTABLECABLEINSTALLATIONButton.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            '----
            TextBox2.Text = Nothing
            '----
            Dim jTable As String = "TABLE_CABLE_INSTALLATION"
            ' No WHERE clause, so every installation row and its ROUTE_SEQUENCE value is removed.
            Dim jSQLQuery As String = Nothing
            '----
            jSQLQuery = "DELETE FROM " & jTable & ";"
            '----
            If XMLQueryUpdate(jSQLQuery) = True Then
                ' Shown only when XMLQueryUpdate returns True. TextBox2 was cleared above, so
                ' nothing is shown otherwise.
                TextBox2.AppendText(">>>>> DELETE DATA <<<<<" & vbCrLf)
                TextBox2.AppendText(jSQLQuery & vbCrLf)
                TextBox2.AppendText("Delete data successfully !" & vbCrLf & vbCrLf)
            End If
            '----
            ImportCABLEINSTALLATIONButton.Enabled = True
            '----
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch EX As Exception
            MsgBox(EX.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            '---- COPIA NEGLI APPUNTI IL MESSAGGIO DI ERRORE --
            Clipboard.Clear()
            Clipboard.SetText(EX.Message & vbCrLf & "Stack Trace: " & vbCrLf & EX.StackTrace)
            '---------------------------------------------------
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

End Class
End Namespace
