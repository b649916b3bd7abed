' Writes the cable planning report as a semicolon-separated text file from the project SQLite
' database. It also sizes C1Excel sheet columns to their widest cell, totals the routed length of
' one cable and keeps the ribbon's recent-documents pane. The report and length routines each open
' their own connection from the project connection-string setting and fill a DataSet through an
' SQLiteDataAdapter. On an exception they show the message and copy it, with the stack trace, to
' the clipboard, and in Finally they reset the form cursor.
Imports System.IO
Imports System.ComponentModel
Imports System.Drawing
Imports C1.C1Excel
Imports System.Globalization
Imports System.Data.SQLite

Imports System.Security.Permissions
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Namespace CavplusENTERPRISE
Partial Public Class CavplusE
    Inherits C1.Win.Ribbon.C1RibbonForm

#Region "Report planning"

    ''' <summary>
    ''' Writes one header line, then one line per joined cable record, sorted by macro area, cable
    ''' area and cable name. When the query returns no rows, no file is opened, yet the success
    ''' message is still shown.
    ''' </summary>
    Private Sub Report_PLANNING(ByVal ReportPATH As String)

        Try

            Using SourceConString As New SQLiteConnection
            SourceConString.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            SourceConString.Open()

            'creo la stringa SQL che mi seleziona i cavi nella tabella 

            Dim SQL As String = "SELECT PROJECT_DOCUMENT.PROJECT_WP_MACRO_AREA, TABLE_CABLE.WP_CABLE_AREA, TABLE_CABLE.CABLE_REVISION, 
                                              TABLE_CABLE.CABLE_NAME, TABLE_CABLE.CABLE_CODE, SYSTEM_CABLE.CABLE_SECTION, SYSTEM_CABLE.CABLE_TYPE, 
                                              SYSTEM_CABLE.WP_CABLE_TYPE, SYSTEM_CABLE.WP_CABLE_TYPOLOGY, SYSTEM_CABLE.WP_SECTION_GROUP, SYSTEM_CABLE.WP_CABLE_WIRES, 
                                              TABLE_CABLE.CABLE_FROM_BOARD, TABLE_CABLE.CABLE_TO_BOARD, TABLE_CABLE.CABLE_NOISE_LEVEL, TABLE_CABLE.REEL_REVISION, TABLE_CABLE.REEL_NAME
                                              FROM SYSTEM_CABLE INNER JOIN (PROJECT_DOCUMENT INNER JOIN TABLE_CABLE ON PROJECT_DOCUMENT.PROJECT_FRAMEWORK = TABLE_CABLE.PROJECT_FRAMEWORK) 
                                              ON SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE
                                              ORDER BY PROJECT_DOCUMENT.PROJECT_WP_MACRO_AREA, TABLE_CABLE.WP_CABLE_AREA, TABLE_CABLE.CABLE_NAME;"


            Dim SourceDataSET As New DataSet
            Dim SourceAdapter As New SQLiteDataAdapter(SQL, SourceConString)
            'carico il dataset
            Dim Builder As SQLiteCommandBuilder = New SQLiteCommandBuilder(SourceAdapter)
            SourceAdapter.Fill(SourceDataSET, "REPORT_PLANNING")


            'Definizione di una variabile intera con valore limite
            Dim row_cnt As Integer = SourceDataSET.Tables("REPORT_PLANNING").Rows.Count - 1

            ' row_cnt is the last row index, so -1 means an empty result; the inner row_cnt checks
            ' repeat this test and are always true here.
            If row_cnt <> -1 Then     ' vuol dire che ci sono

                'controllo la presenza ed eventualmente cancello il file dischedo
                FileOpen(1, ReportPATH, OpenMode.Output)

                Dim n As Integer

                'L'INTESTAZIONE
                If row_cnt <> -1 Then

                    Dim CableListTitle As String = "WP Macro Area" & ";" & "WP Cable Area" & ";" & "Cable Rev." & ";" & "Cable Name" & ";" & "Cable Code" & ";" &
                                                   "Cable Section" & ";" & "Cable Type" & ";" & "WP Cable Type" & ";" & "WP Cable Typology" & ";" &
                                                   "WP Section Group" & ";" & "WP Cable Wires" & ";" & "From Board" & ";" & "To Board" & ";" & "Noise Level" & ";" &
                                                   "Reel Rev." & ";" & "Reel Name" & vbNewLine
                    ' Print adds no line end of its own, so the header and each record end with
                    ' vbNewLine.
                    Print(1, CableListTitle)
                End If
                'TERMINA

                'STAMPO I RECORDS SUL FILE
                If row_cnt <> -1 Then
                    Dim CableList As String

                    For n = 0 To row_cnt

                        ' Every field but the last is followed by a semicolon and the last ends
                        ' the line, so each record has the header's sixteen columns in the same
                        ' order.
                        CableList = SourceDataSET.Tables("REPORT_PLANNING").Rows(n)("PROJECT_WP_MACRO_AREA") & ";"
                        CableList = CableList & SourceDataSET.Tables("REPORT_PLANNING").Rows(n)("WP_CABLE_AREA") & ";"
                        CableList = CableList & SourceDataSET.Tables("REPORT_PLANNING").Rows(n)("CABLE_REVISION") & ";"
                        CableList = CableList & SourceDataSET.Tables("REPORT_PLANNING").Rows(n)("CABLE_NAME") & ";"
                        CableList = CableList & SourceDataSET.Tables("REPORT_PLANNING").Rows(n)("CABLE_CODE") & ";"
                        CableList = CableList & SourceDataSET.Tables("REPORT_PLANNING").Rows(n)("CABLE_SECTION") & ";"
                        CableList = CableList & SourceDataSET.Tables("REPORT_PLANNING").Rows(n)("CABLE_TYPE") & ";"
                        CableList = CableList & SourceDataSET.Tables("REPORT_PLANNING").Rows(n)("WP_CABLE_TYPE") & ";"
                        CableList = CableList & SourceDataSET.Tables("REPORT_PLANNING").Rows(n)("WP_CABLE_TYPOLOGY") & ";"
                        CableList = CableList & SourceDataSET.Tables("REPORT_PLANNING").Rows(n)("WP_SECTION_GROUP") & ";"
                        CableList = CableList & SourceDataSET.Tables("REPORT_PLANNING").Rows(n)("WP_CABLE_WIRES") & ";"
                        CableList = CableList & SourceDataSET.Tables("REPORT_PLANNING").Rows(n)("CABLE_FROM_BOARD") & ";"
                        CableList = CableList & SourceDataSET.Tables("REPORT_PLANNING").Rows(n)("CABLE_TO_BOARD") & ";"
                        CableList = CableList & SourceDataSET.Tables("REPORT_PLANNING").Rows(n)("CABLE_NOISE_LEVEL") & ";"
                        CableList = CableList & SourceDataSET.Tables("REPORT_PLANNING").Rows(n)("REEL_REVISION") & ";"
                        CableList = CableList & SourceDataSET.Tables("REPORT_PLANNING").Rows(n)("REEL_NAME") & vbNewLine

                        Print(1, CableList)
                    Next

                End If

                ' The file number is fixed at 1, and another FileOpen on number 1 fails while this
                ' file is still open.
                FileClose(1)

            End If

            SourceConString.Close()

            SourceConString.Dispose()
            End Using

            MsgBox("Report planning successfully saved ...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")

        Catch ex As Exception

            ' FileClose without arguments closes every file opened with FileOpen, so file 1 is
            ' released even when the failure came mid-write.
            FileClose()

            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")

            Clipboard.Clear()

            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally

            Me.Cursor = System.Windows.Forms.Cursors.Default

        End Try

    End Sub


    ''' <summary>
    ''' Sets each column's width from the widest measured cell text in that column; a column whose
    ''' cells are all empty keeps its current width.
    ''' </summary>
    Private Sub C1ExcelAutoSizeColumns(ByVal sheet As XLSheet)

        Try

            ' A Graphics for handle zero, the screen, is used only to measure text and is disposed
            ' at End Using.
            Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromHwnd(IntPtr.Zero)

                For c As Integer = 0 To sheet.Columns.Count - 1
                    Dim maxWidth As Integer = -1
                    For r As Integer = 0 To sheet.Rows.Count - 1
                        Dim v = sheet(r, c).Value
                        If v IsNot Nothing Then
                            Dim text As String = v.ToString()
                            Dim style As XLStyle = sheet(r, c).Style
                            ' When the cell style has a number format and the value is
                            ' IFormattable, the width is measured on the formatted text rather
                            ' than on the raw ToString, for example a value shown with two
                            ' decimals.
                            If style IsNot Nothing AndAlso style.Format.Length > 0 Then
                                Dim iformattable As IFormattable = TryCast(v, IFormattable)
                                If iformattable IsNot Nothing Then
                                    Dim numericFmt As String = XLStyle.FormatXLToDotNet(style.Format)
                                    text = iformattable.ToString(numericFmt, CultureInfo.CurrentCulture)
                                End If
                            End If
                            ' The font falls back to the book's default when the cell style has
                            ' none.
                            Dim font As Font = Me.C1XLBook1.DefaultFont
                            If style IsNot Nothing AndAlso style.Font IsNot Nothing Then
                                font = style.Font
                            End If
                            ' "XX" adds two characters of padding, and Size.Ceiling rounds up, so
                            ' text measuring 57.2 pixels counts as 58.
                            Dim ceilSize As Size = Size.Ceiling(g.MeasureString(text & "XX", font))
                            If ceilSize.Width > maxWidth Then
                                maxWidth = ceilSize.Width
                            End If
                        End If
                        ' The width is set after each row, but maxWidth only grows, so the final
                        ' value is the column maximum converted from pixels to twips.
                        If maxWidth > -1 Then
                            sheet.Columns(c).Width = C1XLBook.PixelsToTwips(maxWidth)
                        End If
                    Next
                Next

            End Using


        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise Error ...")

            Clipboard.Clear()

            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally

            Me.Cursor = System.Windows.Forms.Cursors.Default

        End Try

    End Sub

#End Region

#Region "INFORMAZIONI"

    ''' <summary>
    ''' Returns the summed ROUTE_LENGTH of the routes joined to the cable by route name. The result
    ''' is a Double when the cable has at least one route and the String "0" when it has none or on
    ''' error, so callers receive an Object of either type.
    ''' </summary>
    Private Function INFO_CableTotalLength(ByVal CurrentCable As String) As Object

        Try


            Dim dblSomma_ROUTE_LENGTH As Double = 0
            Dim dblSommaTotale_ROUTE_LENGTH As Double = 0

            'apro la connessione
            Using SourceConString As New SQLiteConnection
            SourceConString.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            SourceConString.Open()

            'creo la stringa SQL che mi seleziona le lunghezze di routing dalla tabella ROUTE (la differenza tra la CONNECTION in partenza e quella in arrivo di ogni route)
            'e la loro somma totale se il cavo è diviso su più RUOTE

            Dim SQL As String = "SELECT TABLE_CABLE_INSTALLATION.CABLE_NAME, Sum(TABLE_ROUTE.ROUTE_LENGTH) AS SommaDiROUTE_LENGTH
                                        FROM TABLE_ROUTE INNER JOIN TABLE_CABLE_INSTALLATION ON TABLE_ROUTE.ROUTE_NAME = TABLE_CABLE_INSTALLATION.ROUTE_NAME
                                        GROUP BY TABLE_CABLE_INSTALLATION.CABLE_NAME
                                        HAVING (((TABLE_CABLE_INSTALLATION.CABLE_NAME)=@CableName));"

            Dim SourceDataSET As New DataSet
            Dim SourceAdapter As New SQLiteDataAdapter(SQL, SourceConString)
            ' A Nothing cable name is sent as an empty string.
            SourceAdapter.SelectCommand.Parameters.AddWithValue("@CableName", If(CurrentCable, String.Empty))
            'carico il dataset
            Dim Builder As SQLiteCommandBuilder = New SQLiteCommandBuilder(SourceAdapter)
            SourceAdapter.Fill(SourceDataSET, "Tmp_Dataset")

            ' GROUP BY with HAVING on a single name yields at most one row.
            Dim row_cnt As Integer = SourceDataSET.Tables("Tmp_Dataset").Rows.Count - 1


            If row_cnt <> -1 Then

                ' The sum is parsed to a Double and its text is parsed again. If every matched
                ' ROUTE_LENGTH is NULL, the SQL sum is NULL and its text is empty, so Double.Parse
                ' throws and the Catch returns "0".
                If Double.TryParse(Double.Parse(SourceDataSET.Tables("Tmp_Dataset").Rows(0).Item("SommaDiROUTE_LENGTH").ToString), dblSomma_ROUTE_LENGTH) Then
                    dblSommaTotale_ROUTE_LENGTH += dblSomma_ROUTE_LENGTH
                End If

                ' The total starts at zero and receives one addition, so routes of 12.5 and 7.5
                ' give 20; returning inside Using still disposes the connection.
                Return dblSommaTotale_ROUTE_LENGTH

            Else

                Return "0"

            End If
            End Using


        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")

            Clipboard.Clear()

            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

            Return "0"

        Finally

            Me.Cursor = System.Windows.Forms.Cursors.Default

        End Try

    End Function

#End Region

#Region "OFFICE RIBBON LOAD RECENTI"
    ''' <summary>
    ''' Shows a StringCollection of file paths as clickable items in a ribbon pane, below a title
    ''' and a separator. List position i lives at pane index listTopIndex + i and at files(i), and
    ''' RemoveAt and Insert change both together to keep them aligned.
    ''' </summary>
    Private Class RecentDocumentList

        ''' <summary>
        ''' Callback invoked with an item's full path when that item is clicked.
        ''' </summary>
        Delegate Sub LoadDocumentDelegate(filename As String)


        Private ReadOnly rightPaneItems As C1.Win.Ribbon.RibbonItemCollection
        Private ReadOnly files As System.Collections.Specialized.StringCollection


        Private ReadOnly loadDocument As LoadDocumentDelegate

        Private ReadOnly listTopIndex As Integer

        Public Sub New(ByVal rightPaneItems As C1.Win.Ribbon.RibbonItemCollection,
                       ByVal files As System.Collections.Specialized.StringCollection,
                       ByVal loadDocument As LoadDocumentDelegate)
            Me.rightPaneItems = rightPaneItems
            Me.files = files
            Me.loadDocument = loadDocument

            Dim titlelabelitem As New C1.Win.Ribbon.RibbonListItem(New C1.Win.Ribbon.RibbonLabel("Recent Documents"))

            titlelabelitem.AllowSelection = False

            rightPaneItems.Add(titlelabelitem)

            rightPaneItems.Add(New C1.Win.Ribbon.RibbonListItem(New C1.Win.Ribbon.RibbonSeparator))

            ' Taken after the title and separator are added, so it also counts any items already
            ' in the pane.
            listTopIndex = rightPaneItems.Count

            ' Paths are shown as stored and without a limit; Update is the routine that trims the
            ' list to ten.
            For Each file As String In Me.files
                Dim item As New RecentDocumentItem(file, False, loadDocument)
                rightPaneItems.Add(item)
            Next

        End Sub

        Public Class RecentDocumentItem
            Inherits C1.Win.Ribbon.RibbonListItem

            Private ReadOnly label As C1.Win.Ribbon.RibbonLabel

            Private WithEvents pin As C1.Win.Ribbon.RibbonToggleButton

            Private ReadOnly fullFileName_Renamed As String


            Private ReadOnly loadDocument As LoadDocumentDelegate

            Public Sub New(fullFileName_Renamed As String,
                           ByVal pinned As Boolean,
                           ByVal loadDocument As LoadDocumentDelegate)

                Me.fullFileName_Renamed = fullFileName_Renamed

                Me.loadDocument = loadDocument

                ' The label shows only the file name part, while the tooltip holds the full path.
                Dim filenamepart As String = New System.IO.FileInfo(fullFileName_Renamed).Name

                Me.label = New C1.Win.Ribbon.RibbonLabel(filenamepart)

                Me.Items.Add(Me.label)

                ToolTip = fullFileName_Renamed

            End Sub

            ''' <summary>
            ''' Clicking the item hands its stored path to the load callback.
            ''' </summary>
            Private Sub Me_Click(sender As Object, e As System.EventArgs) Handles Me.Click
                Me.loadDocument(Me.FullFileName)

            End Sub

            Public ReadOnly Property FullFileName() As String
                Get
                    Return Me.fullFileName_Renamed
                End Get
            End Property

        End Class

        ''' <summary>
        ''' Moves a file to the top of the list. The path is made absolute, any existing entry for
        ''' it is removed so it appears once, and if ten entries remain the last is dropped. For
        ''' example, with ten entries and a new file, the tenth is removed and the new file becomes
        ''' the first of ten; if the file is already listed, removing it leaves nine and nothing
        ''' else is dropped.
        ''' </summary>
        Public Sub Update(filename As String)
            Dim fullFileName As String = New System.IO.FileInfo(filename).FullName

            ' Matching is a string comparison against the absolute path, so an entry stored in
            ' another path form is not found and stays alongside the new one.
            Dim index As Integer = Me.IndexOf(fullFileName)

            If index >= 0 Then
                Me.RemoveAt(index)
            End If

            ' Count - 1 >= 9 means Count is at least ten.
            If ((Me.Count - 1) >= 9) Then
                Me.RemoveAt((Me.Count - 1))
            End If

            Me.Insert(0, New RecentDocumentItem(fullFileName, False, Me.loadDocument))

        End Sub

#Region "Implementazione della Lista"

        Private ReadOnly Property Count As Integer
            Get
                Return rightPaneItems.Count - listTopIndex
            End Get
        End Property


        ''' <summary>
        ''' DirectCast throws InvalidCastException if anything other than a RecentDocumentItem
        ''' follows the header in the pane.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal i As Integer) As RecentDocumentItem
            Get
                Return DirectCast(rightPaneItems(listTopIndex + i), RecentDocumentItem)
            End Get
        End Property

        ''' <summary>
        ''' Returns the first list position whose full path equals the argument, or -1.
        ''' </summary>
        Private Function IndexOf(fullFileName As String) As Integer
            For i As Integer = 0 To Me.Count - 1
                If Me.Item(i).FullFileName = fullFileName Then
                    Return i
                End If
            Next

            Return -1
        End Function


        ''' <summary>
        ''' The same list position is removed from both the pane and files; both indexes must refer
        ''' to the same entry.
        ''' </summary>
        Private Sub RemoveAt(i As Integer)
            rightPaneItems.RemoveAt(listTopIndex + i)
            files.RemoveAt(i)

        End Sub

        ''' <summary>
        ''' Inserting into both the pane and the caller's files collection keeps the two in the same
        ''' order.
        ''' </summary>
        Private Sub Insert(i As Integer,
                           item As RecentDocumentItem)
            rightPaneItems.Insert(listTopIndex + i, item)
            files.Insert(i, item.FullFileName)

        End Sub

#End Region

    End Class


#End Region

End Class
End Namespace
