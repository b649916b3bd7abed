Imports System.IO
Imports CavplusENTERPRISE

' Main window jobs (J2-J4, J37, J42-J44).
Public Class MainWindowTests

    <Fact>
    Public Sub Framework_SelectedFromProjectManagement_UnlocksTheProject()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = NewProject(main)
                 Assert.Equal("Cavplus Enterprise [Plant.cavdb]", main.Text)
                 AddFramework("FW1")
                 AddFramework("FW2")
                 SelectFramework(main, "FW2")
                 Assert.Equal("FW2", My.MySettings.Default.CavplusE_PrjDB_Framework)
                 Assert.Equal("Framework: FW2", main.FrameworkLabel.Text)
                 Assert.Equal("A", My.MySettings.Default.REV_Cable)
                 Assert.Equal("FW2", Query(db, "SELECT PROJECT_FRAMEWORK FROM NETWORK_LOCKED").Rows(0)(0))
             End Sub)
    End Sub

    <Fact>
    Public Sub New_AsksForAFileAndCreatesTheProject()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim file As String = My.MySettings.Default.User_MYDOCUMENT_FOLDER & "/Second.cavdb"
                 Files.Enqueue(file)
                 Click(main, "NewButton_Click")
                 Pump(1000)
                 Assert.True(IO.File.Exists(file))
                 Assert.Equal("Cavplus Enterprise [Second.cavdb]", main.Text)
                 Assert.Equal(1, Query(file, "SELECT COUNT(*) FROM SYSTEM_CABLE").Rows(0)(0))
             End Sub)
    End Sub

End Class
