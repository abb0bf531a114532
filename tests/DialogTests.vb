''' <summary>
''' Opens the task's dialog on the test CSV through ShowWith and checks how its controls depend on
''' one another: the columns and role in the variable selector, the output types offered for each
''' input, the length an output format fills in, and when btnOK, the Run button, is enabled. Each
''' test then presses btnOK or btnCancel and checks the result, the saved XML or the SAS code.
''' </summary>
Public Class DialogTests

    <Fact>
    Public Sub DialogListsTheColumnsAndFillsEachChoice()
        Dim task = NewTask()
        Dim result = ShowWith(task,
            Sub(form)
                Dim selector = Control(Of SAS.EG.Controls.SASVariableSelector)(form, "varSelector")
                Dim variables = DirectCast(selector.Controls.Find("variables", True).Single(), ListView)
                Assert.Equal({"id Numeric", "code Character", "opened Character", "amount Numeric"}, variables.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & " " & i.SubItems(1).Text))
                Dim roles = DirectCast(selector.Controls.Find("roles", True).Single(), TreeView)
                Assert.Equal({"Column to convert"}, roles.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                ' Assign adds nothing once a role holds MaxNumVars variables, so with code
                ' assigned first the count staying at 1 shows that id was dropped and the role
                ' takes one column.
                selector.AssignVariable("Column to convert", "code")
                selector.AssignVariable("Column to convert", "id")
                Assert.Equal(1, selector.GetNumberOfAssignedVariables("Column to convert"))

                Dim run = Control(Of Button)(form, "btnOK")
                Dim length = Control(Of ComboBox)(form, "cbColumnLength")
                Pick(form, "cbInputType", "Character")
                ' A Character input with no format yet offers the three numeric kinds; picking the
                ' leading-zeros format swaps them for Character and Numeric.
                Assert.Equal({"Numeric", "SAS Date", "SAS Date Time"}, Items(form, "cbOutputType"))
                Pick(form, "cbInputFormat", "012...includes leading 0's")
                Assert.Equal({"Character", "Numeric"}, Items(form, "cbOutputType"))
                Control(Of TextBox)(form, "tbNewColumnName").Text = "ssn"
                Pick(form, "cbOutputType", "Character")
                Assert.True(length.Enabled)
                ' Run stays disabled until an output format is chosen, though the length list is
                ' already enabled.
                Assert.False(run.Enabled)
                Pick(form, "cbOutputFormat", "012-34-5678...represents an SSN")
                ' The SSN layout sets the length to 11, the width of 012-34-5678.
                Assert.Equal("11", length.Text)
                Assert.True(run.Enabled)
                Control(Of TextBox)(form, "tbNewColumnName").Text = ""
                Assert.False(run.Enabled)
                Control(Of TextBox)(form, "tbNewColumnName").Text = "ssn"
                Pick(form, "cbOutputType", "Numeric")
                ' A change of output type disables Run even though a format was picked before, so
                ' the format must be picked again; the last two picks restore a valid state before
                ' btnOK.
                Assert.False(run.Enabled)
                Pick(form, "cbOutputType", "Character")
                Pick(form, "cbOutputFormat", "012-34-5678...represents an SSN")
            End Sub, "btnOK")
        Assert.Equal(ShowResult.RunNow, result)
        Assert.Contains("format 'ssn'n $11.;", task.GetSasCode())
        ' The Character column code is read as a number with best32. before SSN11. writes it back
        ' as text.
        Assert.Contains("'ssn'n = put(input(code,best32.),SSN11.);", task.GetSasCode())
    End Sub

    <Fact>
    Public Sub ChangingTheInputTypeDisablesRun()
        Dim task = NewTask()
        ' Saved takes the column, input type, input format, new name, output type, output format
        ' and length in that order.
        task.RestoreStateFromXml(TaskTests.Saved("opened", "Character", "MMDDYYYY", "a", "SAS Date", "DD-MON-YYYY", ""))
        ShowWith(task,
            Sub(form)
                Pick(form, "cbInputType", "Numeric")
                Assert.False(Control(Of Button)(form, "btnOK").Enabled)
                ' Changing the input type empties the input format, which is what disables Run.
                Assert.Equal("", Control(Of ComboBox)(form, "cbInputFormat").Text)
            End Sub, "btnCancel")
    End Sub

    <Fact>
    Public Sub ReopensOnTheRestoredState()
        Dim task = NewTask()
        task.RestoreStateFromXml(TaskTests.Saved("code", "Character", "012...includes leading 0's", "ssn", "Character", "012-34-5678...represents an SSN", "11"))
        ShowWith(task,
            Sub(form)
                ' Show loads every restored field, the assigned column included, before the form
                ' appears.
                Assert.Equal(1, Control(Of SAS.EG.Controls.SASVariableSelector)(form, "varSelector").GetNumberOfAssignedVariables("Column to convert"))
                Assert.Equal("Character", Control(Of ComboBox)(form, "cbInputType").Text)
                Assert.Equal("012...includes leading 0's", Control(Of ComboBox)(form, "cbInputFormat").Text)
                Assert.Equal("ssn", Control(Of TextBox)(form, "tbNewColumnName").Text)
                Assert.Equal("Character", Control(Of ComboBox)(form, "cbOutputType").Text)
                Assert.Equal("012-34-5678...represents an SSN", Control(Of ComboBox)(form, "cbOutputFormat").Text)
                Assert.Equal("11", Control(Of ComboBox)(form, "cbColumnLength").Text)
                Assert.True(Control(Of Button)(form, "btnOK").Enabled)
                Pick(form, "cbInputFormat", "123...excludes leading 0's")
                Assert.False(Control(Of Button)(form, "btnOK").Enabled)
                Pick(form, "cbOutputType", "Numeric")
                Pick(form, "cbOutputFormat", "123...excludes leading 0's")
                ' With a Numeric output in this layout the length is emptied, and the code reads
                ' the text column with best.
                Assert.Equal("", Control(Of ComboBox)(form, "cbColumnLength").Text)
            End Sub, "btnOK")
        Assert.Contains("'ssn'n = input(code,best.);", task.GetSasCode())
    End Sub

    <Fact>
    Public Sub CancelKeepsTheSettingsAndRunTakesTheChange()
        Dim task = NewTask()
        task.RestoreStateFromXml(TaskTests.Saved("opened", "Character", "MMDDYYYY", "a", "SAS Date", "DD-MON-YYYY", ""))
        Dim before = task.GetXmlState()
        Dim rename As Action(Of Form) = Sub(form) Control(Of TextBox)(form, "tbNewColumnName").Text = "b"
        Assert.Equal(ShowResult.Canceled, ShowWith(task, rename, "btnCancel"))
        ' The before state is taken after the restore, so Cancel must leave the XML unchanged
        ' although the text box was edited.
        Assert.Equal(before, task.GetXmlState())
        Assert.Contains("format 'a'n date11.;", task.GetSasCode())
        Assert.Equal(ShowResult.RunNow, ShowWith(task, rename, "btnOK"))
        Assert.Contains("<NewColumnName>b</NewColumnName>", task.GetXmlState())
        Assert.Contains("format 'b'n date11.;", task.GetSasCode())
    End Sub

End Class
