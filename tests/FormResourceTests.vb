Imports System.ComponentModel
Imports System.Globalization
Imports System.Reflection

' Every screen reads its images, icons and layout strings from its own resources when it is built.
Public Class FormResourceTests

    <Fact>
    Public Sub EveryFormFindsEachResourceItsDesignerReads()
        Dim app As Assembly = GetType(CavplusENTERPRISE.CavplusE).Assembly
        ' A type counts as a form when it derives from Form and declares a non-public instance
        ' InitializeComponent.
        Dim forms = app.GetTypes().Where(Function(t) GetType(Form).IsAssignableFrom(t) AndAlso
                                             t.GetMethod("InitializeComponent", BindingFlags.Instance Or BindingFlags.NonPublic) IsNot Nothing).ToList()
        ' The floor of 28 makes the test fail, rather than pass with nothing checked, if the type
        ' scan finds nothing.
        Assert.True(forms.Count >= 28)
        Dim missing As New List(Of String)
        For Each form In forms
            Dim source As String = IO.File.ReadAllText(FindDesigner(form))
            ' The keys are the literal names inside the resources.GetObject and
            ' resources.GetString calls of the designer source.
            Dim keys = Text.RegularExpressions.Regex.Matches(source, "resources\.Get(Object|String)\(""([^""]+)""\)").Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Groups(2).Value).Distinct()
            If Not keys.Any() Then Continue For
            ' Only the invariant resource set is loaded, with no fallback to parents; a form with
            ' no set at all is listed by name.
            Dim set_ = New ComponentResourceManager(form).GetResourceSet(CultureInfo.InvariantCulture, True, False)
            If set_ Is Nothing Then missing.Add(form.Name) : Continue For
            Dim names = set_.Cast(Of DictionaryEntry).Select(Function(d) CStr(d.Key)).ToList()
            ' Misses are gathered as Form:key so that one failing assert names them all.
            missing.AddRange(keys.Where(Function(k) Not names.Contains(k)).Select(Function(k) form.Name & ":" & k))
        Next
        Assert.Empty(missing)
    End Sub

    ' The designer file that builds a form (the one that creates its ComponentResourceManager).
    Private Shared Function FindDesigner(form As Type) As String
        ' The app's source tree is reached three folders up from the test output directory.
        Dim root As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../001_CavplusENTERPRISE/src"))
        For Each file In IO.Directory.GetFiles(root, "*.vb", IO.SearchOption.AllDirectories)
            Dim code As String = IO.File.ReadAllText(file)
            ' The \b stops a class such as CavplusAccount from matching CavplusAccountLogged; the
            ' first file that declares the class and has InitializeComponent is returned.
            If code.Contains("Sub InitializeComponent") AndAlso Text.RegularExpressions.Regex.IsMatch(code, "(Partial )?(Public |Friend )?(Partial )?Class " & form.Name & "\b") Then Return file
        Next
        Throw New IO.FileNotFoundException(form.Name)
    End Function

End Class
