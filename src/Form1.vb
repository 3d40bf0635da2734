' Browses WMI namespaces and classes through System.Management and turns the user's choice of
' namespace, class and properties into Visual Basic source text shown in tbCodeOutput. On load the
' form walks the namespace tree into ComboBoxNamespaces. Picking a namespace fills ComboBoxClasses
' from a meta_class query, and picking a class fills lbproperties with its property names.
' btnCreateCode_Click hands the selected properties to one of three generators; each emits the
' same searcher and For Each skeleton plus a DTMFtimeToDateTime helper, and they differ only in
' how each result object is displayed. The text-box generator asks BuildCode for a per-property
' snippet chosen by the property's CIM type, and changing any choice clears the generated text.
Imports System
Imports System.Management
Imports System.Windows.Forms
Imports System.Text


Public Class Form1


    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Setting this raises rbTextbox_CheckedChanged, which only clears the still empty output
        ' box.
        rbTextbox.Checked = True

        ' The walk adds every namespace below Root depth-first before Root itself is added, so
        ' Root ends up as the last entry in the list.
        AddNamespacesToList("Root")

        ComboBoxNamespaces.Items.Add("Root")

        ' The title shows the application version taken from the assembly info.
        Me.Text = "GUI WMI Code Creator" & "  " & My.Application.Info.Version.ToString()

    End Sub



    ''' <summary>
    ''' Reset to 0 by each class listing and counted up per class; the final label text is built
    ''' from it.
    ''' </summary>
    Dim classescount As Integer
    ''' <summary>
    ''' Never reset, so it accumulates across every level of the recursive walk; since the walk runs
    ''' once at load, it ends as the total number of namespaces found below Root.
    ''' </summary>
    Dim namespacescount As Integer
    Private Sub AddNamespacesToList(ByVal o As Object)


        ' The argument o is ignored, and the walk always starts at "Root".
        AddNamespacesToListRecursive("Root")


    End Sub
    ''' <summary>
    ''' Each instance of the __namespace class in scope root names one child namespace, which is
    ''' added as root\Name and then walked in full before its next sibling, giving an order such as
    ''' Root\A, Root\A\B, Root\B.
    ''' </summary>
    Private Sub AddNamespacesToListRecursive(ByVal root As String)

        ' Every recursive call resets the label, and the last line of each call overwrites it
        ' again, so after the outermost call returns it shows the total.
        lblNamespacesCount.Text = "Searching..."

        Try

            Dim nc As New ManagementClass(New ManagementScope(root), New ManagementPath("__namespace"), Nothing)
            For Each mo As ManagementObject In nc.GetInstances()

                ' The full path is built from the parent path, so combo entries can later be
                ' passed straight to ManagementScope.
                Dim sNamespace As String = root & "\" & mo("Name").ToString()

                ComboBoxNamespaces.Items.Add(sNamespace)

                AddNamespacesToListRecursive(sNamespace)

                ' Incremented after the child's own walk, so children are counted before their
                ' parent, though the total is unchanged.
                namespacescount = namespacescount + 1


            Next mo

        Catch err As ManagementException
            ' The exception is handled inside this call, so a failure ends only this level's loop
            ' and the caller carries on with its next sibling.
            lblNamespacesCount.Text = err.Message

        End Try

        lblNamespacesCount.Text = "Namespaces found : " & namespacescount.ToString
    End Sub

    ''' <summary>
    ''' Runs the same listing as a namespace change, re-reading the classes of the namespace already
    ''' selected.
    ''' </summary>
    Private Sub btnRefreshClasslist_Click(sender As System.Object, e As System.EventArgs) Handles btnRefreshClasslist.Click

        classescount = 0
        LabelClassesCount.Text = "Classes Found : 0"

        ' Output, class list and property list are emptied first, so nothing from the previous
        ' namespace survives a failed query.
        tbCodeOutput.Clear()
        ComboBoxClasses.Items.Clear()
        lbproperties.Items.Clear()

        ComboBoxClasses.Text = "Searching..."


        Try
            ' meta_class returns one ManagementClass per class defined in the namespace, which is
            ' why the loop casts each result to ManagementClass. With no namespace chosen,
            ' SelectedItem is Nothing, and ToString throws the NullReferenceException handled
            ' below.
            Dim searcher As New ManagementObjectSearcher( _
            New ManagementScope(ComboBoxNamespaces.SelectedItem.ToString()), _
            New WqlObjectQuery("select * from meta_class"))


            For Each searchObj As ManagementClass In searcher.Get()

                ' __CLASS holds the class name; it is later used as the ManagementPath and in the
                ' generated SELECT.
                ComboBoxClasses.Items.Add(searchObj.Item("__CLASS").ToString())

                classescount = classescount + 1

            Next

            LabelClassesCount.Text = ComboBoxClasses.Items.Count.ToString + 1

        Catch err As NullReferenceException
            MessageBox.Show("You Must Select a Namespace First", "No Namespace Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch err As ManagementException
            MsgBox(err.Message)

        End Try


        ' Runs after either handler as well, restoring the prompt and the count, which stays 0 if
        ' the query failed before any class was read.
        ComboBoxClasses.Text = "Please Select A Class"
        LabelClassesCount.Text = "Classes Found : " + classescount.ToString

    End Sub

    ''' <summary>
    ''' Fires on every namespace pick, so the class list reloads without pressing the refresh
    ''' button.
    ''' </summary>
    Private Sub ComboBoxNamespaces_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxNamespaces.SelectedIndexChanged

        tbCodeOutput.Clear()
        lbproperties.Items.Clear()
        ComboBoxClasses.Items.Clear()
        classescount = 0
        LabelClassesCount.Text = "Classes Found : 0"


        ComboBoxClasses.Text = "Searching..."
        Try

            Dim searcher As New ManagementObjectSearcher( _
            New ManagementScope(ComboBoxNamespaces.SelectedItem.ToString()), _
            New WqlObjectQuery("select * from meta_class"))


            For Each searchObj As ManagementClass In searcher.Get()


                ComboBoxClasses.Items.Add(searchObj.Item("__CLASS").ToString())

                classescount = classescount + 1

            Next

            LabelClassesCount.Text = ComboBoxClasses.Items.Count.ToString


        Catch err As NullReferenceException
            MessageBox.Show("You Must Select a Namespace First", "No Namespace Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch err As ManagementException
            MsgBox(err.Message)

        End Try

        ComboBoxClasses.Text = "Please Select A Class"
        LabelClassesCount.Text = "Classes Found : " & classescount.ToString

    End Sub

    ''' <summary>
    ''' Fills lbproperties with the property names of the chosen class; the generators later emit
    ''' code only for the names the user selects there.
    ''' </summary>
    Private Sub ComboBoxClasses_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxClasses.SelectedIndexChanged

        tbCodeOutput.Clear()
        lbproperties.Items.Clear()

        Dim comboboxnamespacesitem As String = Nothing
        Dim ComboBoxclassesselecteditem As String = Nothing

        Try

            comboboxnamespacesitem = ComboBoxNamespaces.SelectedItem.ToString

            ComboBoxclassesselecteditem = ComboBoxClasses.SelectedItem.ToString


            ' Binding a ManagementClass to the namespace scope and class path reads the class
            ' definition, so Properties lists the declared properties without querying any
            ' instance.
            Dim selectedClass As New ManagementClass(New ManagementScope(comboboxnamespacesitem), _
                                    New ManagementPath(ComboBoxclassesselecteditem), Nothing)

            Dim p As PropertyDataCollection = selectedClass.Properties

            For Each d As PropertyData In p

                lbproperties.Items.Add(d.Name)


            Next

        Catch ex As Exception

            MsgBox(ex.Message)

        End Try

    End Sub



    ''' <summary>
    ''' The three radio buttons share GroupBox1, and Form1_Load checks rbTextbox, so exactly one
    ''' branch runs once a namespace and a class are chosen.
    ''' </summary>
    Private Sub btnCreateCode_Click(sender As System.Object, e As System.EventArgs) Handles btnCreateCode.Click
        If ComboBoxNamespaces.SelectedItem Is Nothing OrElse ComboBoxClasses.SelectedItem Is Nothing Then
            MessageBox.Show("You Must Select a Namespace and a Class First", "No Class Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If rbDatagridview.Checked = True Then
            CodeForDataGrid()
        ElseIf rbListBox.Checked = True Then
            CodeForListBox()
        ElseIf rbTextbox.Checked = True Then
            CodeForTextBox()
        End If

    End Sub

    ''' <summary>
    ''' Switching the output kind clears the output, so code generated for one kind is not left on
    ''' screen after choosing another.
    ''' </summary>
    Private Sub rbDatagridview_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbDatagridview.CheckedChanged
        tbCodeOutput.Clear()



    End Sub

    ''' <summary>
    ''' Emits code that creates one grid column per selected property and adds one row per WMI
    ''' object, with the cells in the same order as the columns.
    ''' </summary>
    Private Sub CodeForDataGrid()

        Dim Comboboxnamespacesitem As String = ComboBoxNamespaces.SelectedItem.ToString 'namespace
        Dim comboboxclassesselecteditem As String = ComboBoxClasses.SelectedItem.ToString 'class

        Dim stb As New System.Text.StringBuilder()

        Dim selectedcolumnscollection As New Collection()

        ' SelectedItems keeps list order, and that order fixes both the column order and the cell
        ' order below.
        For Each X In lbproperties.SelectedItems ' add all selected properties to collection
            selectedcolumnscollection.Add(X)
        Next

        'Build Code For Creating Columns
        stb.AppendLine("Imports System")
        stb.AppendLine("Imports System.Management")
        stb.AppendLine("Imports System.Text")
        stb.AppendLine("'Remember to add References")
        stb.AppendLine()
        stb.AppendLine()
        stb.AppendLine("Dim strbuilder As New StringBuilder")
        stb.AppendLine()
        stb.AppendLine()

        Dim columnsBuilder As New System.Text.StringBuilder

        For Each x In selectedcolumnscollection

            ' Column name and header are both the property name, for example
            ' DataGridView1.Columns.Add("Size", "Size").
            columnsBuilder.AppendLine("DataGridView1.Columns.Add(""" & x.ToString & """, """ & x.ToString & """)")

        Next


        stb.AppendLine("DataGridView1.Columns.Clear()")
        stb.AppendLine(columnsBuilder.ToString())
        stb.AppendLine()
        stb.AppendLine("Try")
        stb.AppendLine("Dim searcher As New ManagementObjectSearcher( _")
        ' The namespace path goes into the generated code as a string literal, and the class name
        ' goes into a WQL query such as "SELECT * FROM SomeClass".
        stb.AppendLine("""" & Comboboxnamespacesitem & """ , _")
        stb.AppendLine("""" & "SELECT * FROM " & comboboxclassesselecteditem & """)")
        stb.AppendLine()
        stb.AppendLine("For Each queryObj As ManagementObject in searcher.Get()")
        stb.AppendLine()


        'GETTING PARAMETER VALUES TO SHOW ON DATAGRID
        Dim valuesBuilder As New System.Text.StringBuilder

        For Each X In selectedcolumnscollection


            ' Selecting Name then Size builds queryObj ("Name") ,queryObj ("Size") , with a
            ' trailing comma.
            valuesBuilder.Append("queryObj (""" & X.ToString & """) ,")

        Next

        ' TrimEnd drops the final comma so the Rows.Add argument list is well formed; with no
        ' property selected the string stays empty and the call becomes DataGridView1.Rows.Add().
        Dim rowValues As String = valuesBuilder.ToString.TrimEnd(","c)


        stb.AppendLine("DataGridView1.Rows.Add(" & rowValues & ")")

        stb.AppendLine()
        stb.AppendLine("Next")
        stb.AppendLine()


        stb.AppendLine("MsgBox(""Search Complete"" , MsgBoxStyle.OkOnly)")
        stb.AppendLine()

        stb.AppendLine("Catch err As ManagementException")
        stb.AppendLine("MessageBox.Show(""An error occurred while querying for WMI data:""& err.Message)")
        stb.AppendLine("End Try")


        stb.AppendLine()
        stb.AppendLine()

        ' Every output kind emits this helper. In the generated code it turns a WMI DMTF datetime
        ' string into DateTime text through ManagementDateTimeConverter, or into "N/A" when the
        ' value is Nothing. Only snippets from BuildCode's DateTime branch call it.
        stb.AppendLine("Private Function DTMFtimeToDateTime(ByVal InputDate As String)")
        stb.AppendLine("Dim op as String")
        stb.AppendLine(" Dim dt As DateTime")
        stb.AppendLine("If InputDate = Nothing Then")
        stb.AppendLine("OP = ""N/A""")
        stb.AppendLine("Else")
        stb.AppendLine("dt = ManagementDateTimeConverter.ToDateTime(InputDate)")
        stb.AppendLine("OP = dt.ToString")
        stb.AppendLine("End If")

        stb.AppendLine(" Return op ")
        stb.AppendLine("End Function")


        tbCodeOutput.Text = stb.ToString()


    End Sub

    ''' <summary>
    ''' Emits code that adds each selected property as a "Name : value" ListBox entry, followed for
    ''' each object by two empty entries and a "Next Item :" separator.
    ''' </summary>
    Private Sub CodeForListBox()

        Dim Comboboxnamespacesitem As String = ComboBoxNamespaces.SelectedItem.ToString 'namespace
        Dim comboboxclassesselecteditem As String = ComboBoxClasses.SelectedItem.ToString 'class


        Dim SelectedItemscollection As New Collection

        Dim stb As New System.Text.StringBuilder


        For Each Item In lbproperties.SelectedItems


            SelectedItemscollection.Add(Item)

        Next


        stb.AppendLine("Imports System")
        stb.AppendLine("Imports System.Management")
        stb.AppendLine("Imports System.Text")
        stb.AppendLine("'Remember to add References")
        stb.AppendLine()
        stb.AppendLine()
        stb.AppendLine("Dim strbuilder As New StringBuilder")
        stb.AppendLine()

        stb.AppendLine("Try")
        stb.AppendLine("Dim searcher As New ManagementObjectSearcher( _")
        stb.AppendLine("""" & Comboboxnamespacesitem & """ , _")
        stb.AppendLine("""" & "SELECT * FROM " & comboboxclassesselecteditem & """)")
        stb.AppendLine()

        stb.AppendLine("For Each queryObj As ManagementObject in searcher.Get()")
        stb.AppendLine()

        For Each Item In SelectedItemscollection

            ' For Size this yields ListBox1.items.add(String.Format("Size : {0}",
            ' queryObj("Size"))).
            stb.AppendLine("ListBox1.items.add(String.Format(""" & Item.ToString & " : {0}"", queryObj(""" & Item.ToString & """)))")

        Next

        stb.AppendLine("ListBox1.items.add("""")")
        stb.AppendLine("ListBox1.items.add("""")")
        stb.AppendLine("ListBox1.items.add(""Next Item :"")")
        stb.AppendLine()

        stb.AppendLine("Next")
        stb.AppendLine()
        stb.AppendLine("Catch err As ManagementException")
        stb.AppendLine("MessageBox.Show(""An error occurred while querying for WMI data:""& err.Message)")
        stb.AppendLine("End Try")

        stb.AppendLine()
        stb.AppendLine()

        stb.AppendLine("Private Function DTMFtimeToDateTime(ByVal InputDate As String)")
        stb.AppendLine("Dim op as String")
        stb.AppendLine(" Dim dt As DateTime")
        stb.AppendLine("If InputDate = Nothing Then")
        stb.AppendLine("OP = ""N/A""")
        stb.AppendLine("Else")
        stb.AppendLine("dt = ManagementDateTimeConverter.ToDateTime(InputDate)")
        stb.AppendLine("OP = dt.ToString")
        stb.AppendLine("End If")

        stb.AppendLine(" Return op ")
        stb.AppendLine("End Function")


        tbCodeOutput.Text = stb.ToString()


    End Sub

    ''' <summary>
    ''' Emits code that gathers every object's lines in one StringBuilder named strbuilder and
    ''' assigns it to textbox1 once, after the loop. The per-property lines come from BuildCode, so
    ''' array and datetime properties get their own formatting.
    ''' </summary>
    Private Sub CodeForTextBox()



        Dim Comboboxnamespacesitem As String = ComboBoxNamespaces.SelectedItem.ToString 'namespace
        Dim comboboxclassesselecteditem As String = ComboBoxClasses.SelectedItem.ToString 'class


        Dim stb As New System.Text.StringBuilder

        Dim SelectedItemscollection As New Collection


        For Each Item In lbproperties.SelectedItems


            SelectedItemscollection.Add(Item)

        Next

        stb.AppendLine("Imports System")
        stb.AppendLine("Imports System.Management")
        stb.AppendLine("Imports System.Text")
        stb.AppendLine("'Remember to add References")
        stb.AppendLine()
        stb.AppendLine()
        stb.AppendLine("Dim strbuilder As New StringBuilder")
        stb.AppendLine()

        stb.AppendLine("Try")
        stb.AppendLine("Dim searcher As New ManagementObjectSearcher( _")
        stb.AppendLine("""" & Comboboxnamespacesitem & """ , _")
        stb.AppendLine("""" & "SELECT * FROM " & comboboxclassesselecteditem & """)")
        stb.AppendLine()

        stb.AppendLine("For Each queryObj As ManagementObject in searcher.Get()")
        stb.AppendLine()

        ' Starts at 0, so the first selected property gets index 1. The index keeps apart the loop
        ' variable names that different array properties produce in the generated code.
        Dim Iteratecount As Integer
        Dim setcode As String
        For Each Item In SelectedItemscollection

            Iteratecount = Iteratecount + 1

            ' Item is the Object held in the Collection and is converted to String for BuildCode's
            ' parameter; an empty result still appends a blank line.
            setcode = BuildCode(Item, Iteratecount)

            stb.AppendLine(setcode)

        Next

        ' The generated code writes this separator after each object's properties.
        stb.AppendLine("strbuilder.AppendLine()")
        stb.AppendLine("strbuilder.AppendLine()")
        stb.AppendLine("strbuilder.AppendLine(""Next Item :"")")
        stb.AppendLine()

        stb.AppendLine("Next")
        stb.AppendLine()
        stb.AppendLine("textbox1.text = strbuilder.ToString")
        stb.AppendLine("Catch err As ManagementException")
        stb.AppendLine("MessageBox.Show(""An error occurred while querying for WMI data:""& err.Message)")
        stb.AppendLine("End Try")

        stb.AppendLine()
        stb.AppendLine()

        stb.AppendLine("Private Function DTMFtimeToDateTime(ByVal InputDate As String)")
        stb.AppendLine("Dim op as String")
        stb.AppendLine(" Dim dt As DateTime")
        stb.AppendLine("If InputDate = Nothing Then")
        stb.AppendLine("OP = ""N/A""")
        stb.AppendLine("Else")
        stb.AppendLine("dt = ManagementDateTimeConverter.ToDateTime(InputDate)")
        stb.AppendLine("OP = dt.ToString")
        stb.AppendLine("End If")

        stb.AppendLine(" Return op ")
        stb.AppendLine("End Function")


        tbCodeOutput.Text = stb.ToString()

    End Sub

    Private Sub rbListBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbListBox.CheckedChanged
        tbCodeOutput.Clear()
    End Sub

    Private Sub rbTextbox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbTextbox.CheckedChanged
        tbCodeOutput.Clear()
    End Sub


    Private Sub lbproperties_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lbproperties.SelectedIndexChanged
        tbCodeOutput.Clear()
    End Sub


    ''' <summary>
    ''' Re-reads the class definition to find the property named Propertyname and returns a snippet
    ''' chosen by its kind: array, DMTF datetime, or plain value. If no property matches, the empty
    ''' s is returned.
    ''' </summary>
    Private Function BuildCode(ByVal Propertyname As String, ByVal Indexvalue As Integer)

        Dim s As String = String.Empty 'create an empty string to use again and again!

        ' Clearing is harmless here because CodeForTextBox assigns the full output only after every
        ' BuildCode call has returned.
        tbCodeOutput.Clear()

        Dim Comboboxnamespacesitem As String = Nothing
        Dim comboboxclassesselecteditem As String = Nothing


        Try

            Comboboxnamespacesitem = ComboBoxNamespaces.SelectedItem.ToString

            comboboxclassesselecteditem = ComboBoxClasses.SelectedItem.ToString


            Dim selectedClass As New ManagementClass(New ManagementScope(Comboboxnamespacesitem), _
                                    New ManagementPath(comboboxclassesselecteditem), Nothing)

            Dim p As PropertyDataCollection = selectedClass.Properties

            For Each prop As PropertyData In p

                If prop.Name = Propertyname Then

                    If prop.IsArray = True Then

                        Dim stb As New System.Text.StringBuilder

                        stb.AppendLine("Dim str" & Propertyname & " As String")

                        ' For Capabilities at index 2, the element variable is apastr2 and the
                        ' builder variable is Capstb2. Substring(1, 3) needs a name of at least
                        ' four characters; a shorter name throws, the handler below shows the
                        ' message, and s stays empty.
                        Dim ElementVariable As String = Propertyname.Substring(1, 3) & "str" & Indexvalue.ToString
                        stb.AppendLine("Dim " & ElementVariable & " As String")
                        Dim BuilderVariable As String = Propertyname.Substring(0, 3) & "stb" & Indexvalue.ToString
                        stb.AppendLine("Dim " & BuilderVariable & " As New StringBuilder")
                        stb.AppendLine("For Each " & ElementVariable & " In (queryObj(""" & Propertyname & """))")

                        ' The generated loop appends each element followed by a comma, so the
                        ' elements a and b give "a,b,".
                        stb.AppendLine(BuilderVariable & ".Append((" & ElementVariable & ") &"","")")
                        stb.AppendLine("Next")
                        stb.AppendLine("str" & Propertyname & " = " & BuilderVariable & ".ToString")
                        stb.AppendLine("strbuilder.AppendLine(""" & Propertyname & ": "" & str" & Propertyname & ")")

                        s = stb.ToString


                    ElseIf prop.Type = CimType.DateTime Then

                        'NOT AN ARRAY
                        Dim stb As New System.Text.StringBuilder
                        ' The generated variable takes the property's own name and holds the
                        ' converted text, for example Dim InstallDate As String =
                        ' DTMFtimeToDateTime(queryObj("InstallDate")).
                        stb.AppendLine("Dim " & Propertyname & " As String = DTMFtimeToDateTime(queryObj(""" & Propertyname & """))")

                        stb.AppendLine("strbuilder.AppendLine(String.Format(""" + Propertyname + " : "" & " & Propertyname & ".ToString))")

                        s = stb.ToString

                    Else
                        'NOT AN ARRAY

                        Dim stb As New System.Text.StringBuilder
                        ' A plain value is formatted directly into a line such as "Name : value".
                        stb.AppendLine("strbuilder.AppendLine(String.Format(""" + Propertyname + " : {0}"", queryObj(""" + Propertyname + """)))")
                        s = stb.ToString

                    End If

                End If

            Next


        Catch ex As Exception

            ' Any failure, including a missing selection, ends here, and BuildCode returns
            ' whatever s held at that point.
            MsgBox(ex.Message)


        End Try

        Return s

    End Function
End Class
