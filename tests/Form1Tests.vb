''' <summary>
''' One test for each thing the program does, then the error paths they rest on. Each test opens
''' Form1 on a MOF repository file of its own, read by the WMI stand-in in stubs/.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Private Const Sample As String = "
#pragma namespace(""\\\\.\\Root\\CIMV2\\Security"")
class Win32_ShareInfo
{
    string ShareName;
};

#pragma namespace(""\\\\.\\Root\\CIMV2"")
class Win32_OperatingSystem
{
    string Caption;
    datetime LastBootUpTime;
    string MUILanguages[];
};
class Win32_Processor
{
    uint32 MaxClockSpeed;
};

#pragma namespace(""\\\\.\\Root\\default"")
"

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test gets its own temporary
    ''' file and its own Form1, and Dispose deletes the file afterwards.
    ''' </summary>
    Private ReadOnly repositoryFile As String = IO.Path.GetTempFileName()
    Private ReadOnly form As New Form1()

    Public Sub New()
        IO.File.WriteAllText(repositoryFile, Sample)
        ' The stub reads this process-wide variable again on each call, so it has to be set before
        ' Show. Otherwise a repository read while the form opens would fall back to repository.mof
        ' beside the assembly.
        Environment.SetEnvironmentVariable("WMI_REPOSITORY", repositoryFile)
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
        IO.File.Delete(repositoryFile)
    End Sub

    Private Function Find(Of T As Control)(name As String) As T
        ' Passing True searches nested containers as well. Indexing (0) throws
        ' IndexOutOfRangeException when no control has the name, which fails the test.
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    Private Sub ChooseClass(className As String, ParamArray properties As String())
        ' The namespace is chosen first because the class list is only filled from it. Choosing a
        ' class is likewise what fills lbproperties.
        Find(Of ComboBox)("ComboBoxNamespaces").SelectedItem = "Root\CIMV2"
        Find(Of ComboBox)("ComboBoxClasses").SelectedItem = className
        Dim list As ListBox = Find(Of ListBox)("lbproperties")
        For Each name In properties
            ' IndexOf returns -1 for a name that is not listed, and SetSelected then throws, so a
            ' misspelt property fails loudly instead of being skipped.
            list.SetSelected(list.Items.IndexOf(name), True)
        Next
    End Sub

    Private Function CreateCode(outputType As String) As String
        Find(Of RadioButton)(outputType).Checked = True
        Find(Of Button)("btnCreateCode").PerformClick()
        Return Find(Of TextBox)("tbCodeOutput").Text
    End Function

    ''' <summary>Runs the action, closing each message box that it shows, and returns their texts.</summary>
    Private Function MessagesShownBy(action As Action) As List(Of String)
        Dim shown As New List(Of String)
        ' The timer runs on the UI thread, so its Tick fires inside the modal loop of each message
        ' box the action opens. Every 100 ms it closes every open form other than the test's own.
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick,
            Sub()
                For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(open) open IsNot form).ToList()
                    ' Mono's message box draws its text itself, from this field.
                    shown.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                    box.Close()
                Next
            End Sub
        closer.Start()
        ' Message boxes are modal, so action returns only after the timer has closed them.
        ' Disposing the timer right after stops it from closing forms in later steps.
        action()
        closer.Dispose()
        Return shown
    End Function

    <Fact>
    Public Sub StartListsEveryNamespaceFromRoot()
        Assert.Equal("GUI WMI Code Creator  " & GetType(Form1).Assembly.GetName().Version.ToString(), form.Text)
        Assert.True(Find(Of RadioButton)("rbTextbox").Checked)
        Assert.Equal({"Root", "Root\CIMV2", "Root\CIMV2\Security", "Root\default"},
                     Find(Of ComboBox)("ComboBoxNamespaces").Items.Cast(Of String)())
        Assert.Equal("Namespaces found : 3", Find(Of Label)("lblNamespacesCount").Text)
    End Sub

    <Fact>
    Public Sub ChoosingANamespaceListsItsClassesAndClearsTheRest()
        ChooseClass("Win32_OperatingSystem")
        Find(Of TextBox)("tbCodeOutput").Text = "old code"

        Find(Of ComboBox)("ComboBoxNamespaces").SelectedItem = "Root\CIMV2\Security"

        Assert.Equal({"Win32_ShareInfo"}, Find(Of ComboBox)("ComboBoxClasses").Items.Cast(Of String)())
        Assert.Equal("Classes Found : 1", Find(Of Label)("LabelClassesCount").Text)
        Assert.Empty(Find(Of ListBox)("lbproperties").Items)
        Assert.Equal("", Find(Of TextBox)("tbCodeOutput").Text)
    End Sub

    <Fact>
    Public Sub RefreshListsTheClassesAgain()
        Find(Of ComboBox)("ComboBoxNamespaces").SelectedItem = "Root\CIMV2"
        ' Win32_Bios is added to the existing Root\CIMV2 namespace; the "{" line is skipped and
        ' "};" ends the class with no properties. It is appended last yet expected first, so the
        ' assertion depends on the order the form lists classes in, not on file order.
        IO.File.AppendAllText(repositoryFile, "#pragma namespace(""\\\\.\\Root\\CIMV2"")" & vbLf & "class Win32_Bios" & vbLf & "{" & vbLf & "};")

        Find(Of Button)("btnRefreshClasslist").PerformClick()

        Assert.Equal({"Win32_Bios", "Win32_OperatingSystem", "Win32_Processor"}, Find(Of ComboBox)("ComboBoxClasses").Items.Cast(Of String)())
        Assert.Equal("Classes Found : 3", Find(Of Label)("LabelClassesCount").Text)
    End Sub

    <Fact>
    Public Sub ChoosingAClassListsItsProperties()
        ChooseClass("Win32_OperatingSystem")

        ' The names come from the stub's FindClass, so MUILanguages appears without its "[]" even
        ' though it is an array.
        Assert.Equal({"Caption", "LastBootUpTime", "MUILanguages"}, Find(Of ListBox)("lbproperties").Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub TextboxCodeTakesEachPropertyByItsKind()
        ' One property of each kind is selected so that the three generated forms can each be
        ' checked: a Format line, a DTMF date conversion and a For Each loop over the array.
        ChooseClass("Win32_OperatingSystem", "Caption", "LastBootUpTime", "MUILanguages")

        Dim code As String = CreateCode("rbTextbox")

        Assert.Contains("""Root\CIMV2"" , _" & Environment.NewLine & """SELECT * FROM Win32_OperatingSystem"")", code)
        Assert.Contains("strbuilder.AppendLine(String.Format(""Caption : {0}"", queryObj(""Caption"")))", code)
        Assert.Contains("Dim LastBootUpTime As String = DTMFtimeToDateTime(queryObj(""LastBootUpTime""))", code)
        Assert.Contains("For Each UILstr3 In (queryObj(""MUILanguages""))", code)
        Assert.Contains("strMUILanguages = MUIstb3.ToString", code)
        Assert.Contains("textbox1.text = strbuilder.ToString", code)
    End Sub

    <Fact>
    Public Sub ListboxCodeAddsALineForEachProperty()
        ChooseClass("Win32_OperatingSystem", "Caption", "LastBootUpTime")

        Dim code As String = CreateCode("rbListBox")

        Assert.Contains("ListBox1.items.add(String.Format(""Caption : {0}"", queryObj(""Caption"")))", code)
        Assert.Contains("ListBox1.items.add(String.Format(""LastBootUpTime : {0}"", queryObj(""LastBootUpTime"")))", code)
    End Sub

    <Fact>
    Public Sub DataGridViewCodeMakesAColumnForEachProperty()
        ChooseClass("Win32_OperatingSystem", "Caption", "LastBootUpTime")

        Dim code As String = CreateCode("rbDatagridview")

        Assert.Contains("DataGridView1.Columns.Add(""Caption"", ""Caption"")" & Environment.NewLine & "DataGridView1.Columns.Add(""LastBootUpTime"", ""LastBootUpTime"")", code)
        Assert.Contains("DataGridView1.Rows.Add(queryObj (""Caption"") ,queryObj (""LastBootUpTime"") )", code)
    End Sub

    <Fact>
    Public Sub SwitchingOutputTypeOrSelectionClearsTheCode()
        ChooseClass("Win32_OperatingSystem", "Caption")
        Assert.NotEqual("", CreateCode("rbTextbox"))

        Find(Of RadioButton)("rbListBox").Checked = True
        Assert.Equal("", Find(Of TextBox)("tbCodeOutput").Text)

        Assert.NotEqual("", CreateCode("rbListBox"))
        ' Index 1 is LastBootUpTime, since the list holds Caption, LastBootUpTime and
        ' MUILanguages.
        Find(Of ListBox)("lbproperties").SetSelected(1, True)
        Assert.Equal("", Find(Of TextBox)("tbCodeOutput").Text)
    End Sub

    <Fact>
    Public Sub ErrorsShowTheirMessage()
        ' No namespace has been chosen yet in a fresh form, so refreshing the class list is
        ' refused.
        Assert.Equal({"You Must Select a Namespace First"}, MessagesShownBy(Sub() Find(Of Button)("btnRefreshClasslist").PerformClick()))

        Find(Of ComboBox)("ComboBoxNamespaces").SelectedItem = "Root\CIMV2"
        Dim classes As ComboBox = Find(Of ComboBox)("ComboBoxClasses")
        ' Win32_Missing exists only in the combo box and not in the repository, so selecting it
        ' makes the stub's FindClass throw ManagementException "Not found", and the form shows
        ' that message.
        classes.Items.Add("Win32_Missing")
        ' At this point a namespace is selected but no class is, so creating code is refused.
        Assert.Equal({"You Must Select a Namespace and a Class First"}, MessagesShownBy(Sub() Find(Of Button)("btnCreateCode").PerformClick()))
        Assert.Equal({"Not found"}, MessagesShownBy(Sub() classes.SelectedItem = "Win32_Missing"))

        IO.File.WriteAllText(repositoryFile, "")
        ' An empty file leaves the stub's repository holding only Root, so CheckNamespace rejects
        ' Root\default even though the combo box still lists it from startup.
        Assert.Equal({"Invalid namespace"}, MessagesShownBy(Sub() Find(Of ComboBox)("ComboBoxNamespaces").SelectedItem = "Root\default"))
    End Sub
End Class
