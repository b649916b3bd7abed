' Handles the form's Load event by recording its starting size, disabling the second splitter
' panel and focusing the exit button; any error is shown and copied to the clipboard.
Imports C1.Win.Ribbon
Imports C1.Win.C1Input
Imports C1.Win.C1TrueDBGrid
Imports C1.C1Excel
Imports C1.Win.TreeView

Imports C1.Win.C1Command
Namespace CavplusENTERPRISE
Partial Public Class CavplusImportCEVOXML
    Inherits C1.Win.Ribbon.C1RibbonForm

    Private Sub CavplusImportCEVOXML_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            With Me
                Dim L As Integer = .Size.Width
                Dim H As Integer = .Size.Height
                CE_DimW = L
                CE_DimH = H
            End With

            ' The second splitter panel's controls take no input after load.
            C1SplitterPanel2.Enabled = False
            ExitBtn.Focus()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            ' Clearing first leaves only the message and stack trace on the clipboard.
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            ' Runs whether or not loading failed, so the cursor is always reset.
            Me.Cursor = Cursors.Default
        End Try
    End Sub
End Class
End Namespace
