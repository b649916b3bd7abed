Imports System.IO

' The converter program reads a .DAN project file through its own Open Project handler.
Public Class CevoXMLTests

    <Fact>
    Public Sub OpenProject_ReadsTheDanFileIntoTheForm()
        ' The program upper-cases the project's folder, so the file lives under an upper-case path.
        Dim folder As String = "/CEVOXMLTEST"
        Directory.CreateDirectory(folder)
        File.WriteAllLines(folder & "/PLANT.DAN", {"Customer:", "Steel Works", "Job:", "J-2031", "Description:", "Rolling mill",
                                                  "Solvanex Office:", "North", "Suppling firms:", "Acme", "Date:", "2026-12-01",
                                                  "Solvanex Automation reference:", "REF-7", "Language documentation:", "I - Italian"})
        OnUi(Sub()
                 Dim form As New CevoXML.CevoXML()
                 form.Show()
                 Files.Enqueue(folder & "/PLANT.DAN")
                 Click(form, "Button1_Click")
                 Pump(1000)
                 Assert.Equal("PLANT", form.Controls.Find("ProjectTextBox", True)(0).Text)
                 Assert.Equal("Steel Works", form.Controls.Find("TextBox1", True)(0).Text)
                 Assert.Equal("REF-7", form.Controls.Find("TextBox7", True)(0).Text)
                 Assert.Equal("I - Italian", form.Controls.Find("ComboBox1", True)(0).Text)
                 ' The Access engine is not on this machine: the schema upgrade reports it through the code's own message.
                 Assert.NotEmpty(Messages)
             End Sub)
        Directory.Delete(folder, True)
    End Sub

End Class
