' Shows the application's stored settings as rows in a three-column list and copies the value of
' the row the user clicks or reaches by keyboard to the clipboard. The load handler fills the list
' once, group by group, each group opened by a banner row. A few values are decrypted with the
' stored key before display, and several connection strings, the key and the password are added
' only when User_ADMIN is true. The click and key-up handlers have the same body: they read the
' third column of the current row and share the same error path, a message box plus the error text
' and stack trace placed on the clipboard. The fields record the form's size at load and a fixed
' id for every row.
Imports System.Data.SQLite
Imports CavplusENTERPRISE.Crypto_Management

Namespace CavplusENTERPRISE
Public Class CavplusSystemVariables
    ''' <summary>
    ''' Width of the form as measured when it loads; CE_DimH below holds the height from the same
    ''' moment.
    ''' </summary>
    Dim CE_DimW As Integer = 0
    Dim CE_DimH As Integer = 0
    ''' <summary>
    ''' Never changed in this class, so the Id column of every row, banners included, shows 0 rather
    ''' than a running count.
    ''' </summary>
    Dim CeProg As Integer = 0

    ''' <summary>
    ''' Runs when this form loads and builds the whole list in one pass. Each AddItem string carries
    ''' three pipe-separated parts in the same order as the titles: the id, the setting name and the
    ''' setting's current value. Row order on screen is exactly the order of the calls below, so a
    ''' new setting belongs next to the group it should appear in.
    ''' </summary>
    Private Sub CavplusSelectJob_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The version comes from the assembly's own version info, not from the
            ' CavplusE_SW_Version setting listed further down, so the two can differ.
            SystemVariablesLabel.Text = "System Variables Cavplus Enterprise " & String.Format("Version {0}", My.Application.Info.Version.ToString)
            Dim W As Integer = Me.Size.Width
            Dim H As Integer = Me.Size.Height
            CE_DimW = W
            CE_DimH = H

            ' The three titles here fix the column order that the handlers below rely on, with
            ' index 2 as the value column.
            C1List1.AddItemTitles("Id;Variable Name;Value")  ' add the titles
            C1List1.Splits(0).DisplayColumns(0).Width = 50
            C1List1.Splits(0).DisplayColumns(1).Width = 250
            ' The value column gets a width of 2000 so that long paths, queries and connection
            ' strings show in full instead of being cut off at the form edge.
            C1List1.Splits(0).DisplayColumns(2).Width = 2000
            C1List1.ItemHeight = 20

            ' Banner rows put the group name in the name column and a line of asterisks in the
            ' value column. Because that value is not empty, clicking a banner also copies the
            ' asterisks to the clipboard.
            C1List1.AddItem(CeProg & "|" & "Debug" & "|" & "* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *")
            ' Concatenating with & turns non-string settings into text, so a Boolean setting shows
            ' as True or False and a number in its default format.
            C1List1.AddItem(CeProg & "|" & "CavplusE_DEBUG" & "|" & My.Settings.CavplusE_DEBUG)

            C1List1.AddItem(CeProg & "|" & "Version" & "|" & "* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *")
            C1List1.AddItem(CeProg & "|" & "CavplusE_DB_VERSION" & "|" & My.Settings.CavplusE_DB_VERSION)
            C1List1.AddItem(CeProg & "|" & "CavplusE_SW_Version" & "|" & My.Settings.CavplusE_SW_Version)

            C1List1.AddItem(CeProg & "|" & "System" & "|" & "* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *")

            ' The three project database entries are shown separately, so a path and name that
            ' disagree with the combined path and name are visible side by side.
            C1List1.AddItem(CeProg & "|" & "CavplusE_PrjDB_Path_Name" & "|" & My.Settings.CavplusE_PrjDB_Path_Name)
            C1List1.AddItem(CeProg & "|" & "CavplusE_PrjDB_Name" & "|" & My.Settings.CavplusE_PrjDB_Name)
            C1List1.AddItem(CeProg & "|" & "CavplusE_PrjDB_Path" & "|" & My.Settings.CavplusE_PrjDB_Path)
            C1List1.AddItem(CeProg & "|" & "CavplusE_PrjDB_Framework" & "|" & My.Settings.CavplusE_PrjDB_Framework)

            C1List1.AddItem(CeProg & "|" & "Solvanex Version" & "|" & "* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *")
            C1List1.AddItem(CeProg & "|" & "CavplusE_Solvanex_Version" & "|" & My.Settings.CavplusE_Solvanex_Version)
            C1List1.AddItem(CeProg & "|" & "CavplusE_Solvanex_Job_Path" & "|" & My.Settings.CavplusE_Solvanex_Job_Path)
            C1List1.AddItem(CeProg & "|" & "CavplusE_Solvanex_Users_Path" & "|" & My.Settings.CavplusE_Solvanex_Users_Path)

            C1List1.AddItem(CeProg & "|" & "User" & "|" & "* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *")
            ' These three settings are stored encrypted and shown decrypted with the stored key,
            ' the password only for administrators.
            ' If decryption throws, the Catch ends the list here, and no later group is listed.
            C1List1.AddItem(CeProg & "|" & "User_NAME" & "|" & Decrypt(My.Settings.User_NAME, My.Settings.CavplusE_CryptoKEY))
            If My.Settings.User_ADMIN = True Then C1List1.AddItem(CeProg & "|" & "User_PASS" & "|" & Decrypt(My.Settings.User_PASS, My.Settings.CavplusE_CryptoKEY))
            C1List1.AddItem(CeProg & "|" & "User_EMAIL" & "|" & Decrypt(My.Settings.User_EMAIL, My.Settings.CavplusE_CryptoKEY))
            ' Rows from here on are added only if all three decryption calls above succeeded,
            ' because a failure jumps straight to the Catch.
            C1List1.AddItem(CeProg & "|" & "User_LOGIN_Date" & "|" & My.Settings.User_LOGIN_Date)
            C1List1.AddItem(CeProg & "|" & "User_LOGIN_Framework" & "|" & My.Settings.User_LOGIN_Framework)
            C1List1.AddItem(CeProg & "|" & "User_SOLVANEX" & "|" & My.Settings.User_SOLVANEX)
            C1List1.AddItem(CeProg & "|" & "User_ADMIN" & "|" & My.Settings.User_ADMIN)
            C1List1.AddItem(CeProg & "|" & "User_VIEWER" & "|" & My.Settings.User_VIEWER)

            C1List1.AddItem(CeProg & "|" & "Folders" & "|" & "* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *")
            C1List1.AddItem(CeProg & "|" & "User_MYDOCUMENT_FOLDER" & "|" & My.Settings.User_MYDOCUMENT_FOLDER)
            C1List1.AddItem(CeProg & "|" & "User_MYDOCUMENT_DBUSERS_FOLDER" & "|" & My.Settings.User_MYDOCUMENT_DBUSERS_FOLDER)
            C1List1.AddItem(CeProg & "|" & "User_MYDOCUMENT_XMLGRID_FOLDER" & "|" & My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER)
            C1List1.AddItem(CeProg & "|" & "User_MYDOCUMENT_XMLREPORT_FOLDER" & "|" & My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER)

            C1List1.AddItem(CeProg & "|" & "Active area" & "|" & "* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *")
            C1List1.AddItem(CeProg & "|" & "ActiveArea_Cable" & "|" & My.Settings.ActiveArea_Cable)
            C1List1.AddItem(CeProg & "|" & "ActiveArea_Connection" & "|" & My.Settings.ActiveArea_Connection)
            C1List1.AddItem(CeProg & "|" & "ActiveArea_Route" & "|" & My.Settings.ActiveArea_Route)
            C1List1.AddItem(CeProg & "|" & "ActiveArea_Installation" & "|" & My.Settings.ActiveArea_Installation)

            C1List1.AddItem(CeProg & "|" & "Framework" & "|" & "* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *")
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentFrameworkContract" & "|" & My.Settings.PRJ_CurrentFrameworkContract)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentFrameworkSystemPlant" & "|" & My.Settings.PRJ_CurrentFrameworkSystemPlant)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentFrameworkMacroArea" & "|" & My.Settings.PRJ_CurrentFrameworkMacroArea)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentFrameworkArea" & "|" & My.Settings.PRJ_CurrentFrameworkArea)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentFrameworkPlantType" & "|" & My.Settings.PRJ_CurrentFrameworkPlantType)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentFrameworkDocumentType" & "|" & My.Settings.PRJ_CurrentFrameworkDocumentType)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentFrameworkDescription" & "|" & My.Settings.PRJ_CurrentFrameworkDescription)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentFrameworkVoltage" & "|" & My.Settings.PRJ_CurrentFrameworkVoltage)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentFrameworkTemperatureAmbient" & "|" & My.Settings.PRJ_CurrentFrameworkTemperatureAmbient)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentFrameworkTemperatureGround" & "|" & My.Settings.PRJ_CurrentFrameworkTemperatureGround)

            C1List1.AddItem(CeProg & "|" & "Cables & Routes" & "|" & "* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *")
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableId" & "|" & My.Settings.PRJ_CurrentCableId)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableIdTimestamp" & "|" & My.Settings.PRJ_CurrentCableIdTimestamp)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCable" & "|" & My.Settings.PRJ_CurrentCable)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableNoiseLevel" & "|" & My.Settings.PRJ_CurrentCableNoiseLevel)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableLengthInitial" & "|" & My.Settings.PRJ_CurrentCableLengthInitial)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableLengthFinal" & "|" & My.Settings.PRJ_CurrentCableLengthFinal)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableCode" & "|" & My.Settings.PRJ_CurrentCableCode)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableCodeSection" & "|" & My.Settings.PRJ_CurrentCableCodeSection)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableCodeType" & "|" & My.Settings.PRJ_CurrentCableCodeType)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableCodeDiameter" & "|" & My.Settings.PRJ_CurrentCableCodeDiameter)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableCodeDescription1" & "|" & My.Settings.PRJ_CurrentCableCodeDescription1)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableCodeDescription2" & "|" & My.Settings.PRJ_CurrentCableCodeDescription2)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableCodeDescription3" & "|" & My.Settings.PRJ_CurrentCableCodeDescription3)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableCodeGroupCable" & "|" & My.Settings.PRJ_CurrentCableCodeGroupCable)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableCodeGroupFavourite" & "|" & My.Settings.PRJ_CurrentCableCodeGroupFavourite)

            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableCodeWpCableType" & "|" & My.Settings.PRJ_CurrentCableCodeWpCableType)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableCodeWpCableTypology" & "|" & My.Settings.PRJ_CurrentCableCodeWpCableTypology)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableCodeWpSectionGroup" & "|" & My.Settings.PRJ_CurrentCableCodeWpSectionGroup)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableCodeWpCableWires" & "|" & My.Settings.PRJ_CurrentCableCodeWpCableWires)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableCodeWireCode" & "|" & My.Settings.PRJ_CurrentCableCodeWireCode)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableCodeWireCodeDescription" & "|" & My.Settings.PRJ_CurrentCableCodeWireCodeDescription)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableCodeWireNumber" & "|" & My.Settings.PRJ_CurrentCableCodeWireNumber)

            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableFromBoard" & "|" & My.Settings.PRJ_CurrentCableFromBoard)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableFromTerminal" & "|" & My.Settings.PRJ_CurrentCableFromTerminal)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableFromConnection" & "|" & My.Settings.PRJ_CurrentCableFromConnection)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableToBoard" & "|" & My.Settings.PRJ_CurrentCableToBoard)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableToTerminal" & "|" & My.Settings.PRJ_CurrentCableToTerminal)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentCableToConnection" & "|" & My.Settings.PRJ_CurrentCableToConnection)

            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentRoute" & "|" & My.Settings.PRJ_CurrentRoute)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentRouteCode" & "|" & My.Settings.PRJ_CurrentRouteCode)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentRouteNoiseLevel" & "|" & My.Settings.PRJ_CurrentRouteNoiseLevel)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentRouteLength" & "|" & My.Settings.PRJ_CurrentRouteLength)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentRouteDimension" & "|" & My.Settings.PRJ_CurrentRouteDimension)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentRouteType" & "|" & My.Settings.PRJ_CurrentRouteType)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentRouteSequence" & "|" & My.Settings.PRJ_CurrentRouteSequence)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentRouteCodeDescription1" & "|" & My.Settings.PRJ_CurrentRouteCodeDescription1)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentRouteCodeDescription2" & "|" & My.Settings.PRJ_CurrentRouteCodeDescription2)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentRouteCodeDescription3" & "|" & My.Settings.PRJ_CurrentRouteCodeDescription3)
            C1List1.AddItem(CeProg & "|" & "PRJ_CurrentReel" & "|" & My.Settings.PRJ_CurrentReel)


            C1List1.AddItem(CeProg & "|" & "Revisions" & "|" & "* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *")
            C1List1.AddItem(CeProg & "|" & "REV_Cable" & "|" & My.Settings.REV_Cable)
            C1List1.AddItem(CeProg & "|" & "REV_Connection" & "|" & My.Settings.REV_Connection)
            C1List1.AddItem(CeProg & "|" & "REV_Route" & "|" & My.Settings.REV_Route)
            C1List1.AddItem(CeProg & "|" & "REV_Installation" & "|" & My.Settings.REV_Installation)
            C1List1.AddItem(CeProg & "|" & "REV_Reel" & "|" & My.Settings.REV_Reel)

            C1List1.AddItem(CeProg & "|" & "Theme configuration" & "|" & "* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *")
            C1List1.AddItem(CeProg & "|" & "CavplusE_Theme" & "|" & My.Settings.CavplusE_Theme)

            C1List1.AddItem(CeProg & "|" & "String Connection" & "|" & "* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *")
            ' The String Connection banner is always added, but the five rows gated on User_ADMIN
            ' are skipped for other users. A non-administrator therefore sees the banner followed
            ' directly by CavplusE_LastQRY.
            If My.Settings.User_ADMIN = True Then C1List1.AddItem(CeProg & "|" & "CavplusE_PrjDB_StrConn" & "|" & My.Settings.CavplusE_PrjDB_StrConn)
            If My.Settings.User_ADMIN = True Then C1List1.AddItem(CeProg & "|" & "CavplusE_AnagDB_StrConn" & "|" & My.Settings.CavplusE_AnagDB_StrConn)
            If My.Settings.User_ADMIN = True Then C1List1.AddItem(CeProg & "|" & "CavplusE_PrintDB_StrConn" & "|" & My.Settings.CavplusE_PrintDB_StrConn)
            If My.Settings.User_ADMIN = True Then C1List1.AddItem(CeProg & "|" & "LorsaNor_StrConn" & "|" & My.Settings.LorsaNor_StrConn)
            If My.Settings.User_ADMIN = True Then C1List1.AddItem(CeProg & "|" & "CavplusE_CryptoKEY" & "|" & My.Settings.CavplusE_CryptoKEY)
            ' The last query is listed for every user, with no administrator check.
            C1List1.AddItem(CeProg & "|" & "CavplusE_LastQRY" & "|" & My.Settings.CavplusE_LastQRY)

            C1List1.AddItem(CeProg & "|" & "Appdata" & "|" & "* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *")
            C1List1.AddItem(CeProg & "|" & "Last_PrjDB_FilePathName" & "|" & My.Settings.Last_PrjDB_FilePathName)
            C1List1.AddItem(CeProg & "|" & "Last_PrjDB_Framework" & "|" & My.Settings.Last_PrjDB_Framework)

            ' This and the following UI rows have no banner of their own, so on screen they fall
            ' under the Appdata group.
            C1List1.AddItem(CeProg & "|" & "UI_ProjectConnection_VerifyDoubleTerminal" & "|" & My.Settings.UI_ProjectConnection_VerifyDoubleTerminal)


            C1List1.AddItem(CeProg & "|" & "UI_ProjectCable_CablePropertyDock" & "|" & My.Settings.UI_ProjectCable_CablePropertyDock)
            C1List1.AddItem(CeProg & "|" & "UI_ProjectCable_CablePropertyAutoHide" & "|" & My.Settings.UI_ProjectCable_CablePropertyAutoHide)
            C1List1.AddItem(CeProg & "|" & "UI_ProjectCable_CablePropertyWidth" & "|" & My.Settings.UI_ProjectCable_CablePropertyWidth)
            C1List1.AddItem(CeProg & "|" & "UI_ProjectCable_VerifyNoiseLevel" & "|" & My.Settings.UI_ProjectCable_VerifyNoiseLevel)


            ' The second administrator-only connection string sits among the UI rows instead of
            ' under the String Connection banner.
            If My.Settings.User_ADMIN = True Then C1List1.AddItem(CeProg & "|" & "ConnectionString" & "|" & My.Settings.ConnectionString)

            C1List1.AddItem(CeProg & "|" & "UI_ProjectInstallation_MoveToNextRoute" & "|" & My.Settings.UI_ProjectInstallation_MoveToNextRoute)
            C1List1.AddItem(CeProg & "|" & "UI_ProjectCable_CableCodeAlignment" & "|" & My.Settings.UI_ProjectCable_CableCodeAlignment)

            C1List1.AddItem(CeProg & "|" & "UI_ProjectCable_ViewIniFinLength" & "|" & My.Settings.UI_ProjectCable_ViewIniFinLength)

            C1List1.AddItem(CeProg & "|" & "UI_ProjectCable_OrderCable" & "|" & My.Settings.UI_ProjectCable_OrderCable)

            ' SW_Version is a separate setting from CavplusE_SW_Version in the Version group, and
            ' both are listed.
            C1List1.AddItem(CeProg & "|" & "SW_Version" & "|" & My.Settings.SW_Version)


        Catch ex As Exception
            ' Any exception ends the list at the row that failed, while rows added earlier stay
            ' visible. The message is shown, then the clipboard is replaced with the message and
            ' stack trace so the user can paste the details.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            ' Runs whether loading finished or failed, so the pointer always ends in its default
            ' shape.
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Closes the form. The list is built again from the current settings the next time the form
    ''' loads.
    ''' </summary>
    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        ' exit
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the value column of the list's current row when the list is clicked. A row whose
    ''' value is empty leaves both the clipboard and the label unchanged.
    ''' </summary>
    Private Sub C1List1_Click(sender As Object, e As EventArgs) Handles C1List1.Click
        Try

            ' The same text is read three times in this block, so the check, the copy and the
            ' label always refer to the same current row.
            If Not String.IsNullOrEmpty(C1List1.Columns(2).Value.ToString) Then
                ' Clearing the clipboard first means only the new text is left on it, not any
                ' earlier format such as a copied image.
                Clipboard.Clear()
                Clipboard.SetText(C1List1.Columns(2).Value.ToString)
                ' Overwrites the version text set during load, and the label keeps the last copied
                ' value until the form is reopened.
                SystemVariablesLabel.Text = "Clipboard value: " & C1List1.Columns(2).Value.ToString
                ' Gives focus back to the list so that the user can keep moving through rows with
                ' the keyboard after a click.
                C1List1.Focus()
            End If

        Catch ex As Exception
            ' Same reporting as in the load handler: a message box, then the error text and stack
            ' trace replace whatever the row copy had placed on the clipboard.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Fires after every key release in the list, arrow keys included, so stepping through rows
    ''' with the keyboard copies each row's value as it is reached. The body matches the click
    ''' handler line for line, so a change to one should be made to both.
    ''' </summary>
    Private Sub C1List1_KeyUp(sender As Object, e As KeyEventArgs) Handles C1List1.KeyUp
        Try

            ' A key that does not move the selection copies the same current row again, which
            ' refreshes the clipboard and the label with identical text.
            If Not String.IsNullOrEmpty(C1List1.Columns(2).Value.ToString) Then
                Clipboard.Clear()
                Clipboard.SetText(C1List1.Columns(2).Value.ToString)
                SystemVariablesLabel.Text = "Clipboard value: " & C1List1.Columns(2).Value.ToString
                C1List1.Focus()
            End If

        Catch ex As Exception
            ' Errors here are reported the same way as in the other handlers, with the message and
            ' stack trace left on the clipboard for pasting.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            ' Restores the default pointer after every key release, whether the copy succeeded or
            ' failed.
            Me.Cursor = Cursors.Default
        End Try
    End Sub
End Class
End Namespace
