Public Class DialogTests

    <Fact>
    Public Sub DialogListsTheColumnsAndFillsEachChoice()
        Dim task = NewTask()
        ShowWith(task,
            Sub(form)
                Dim selector = Control(Of SAS.EG.Controls.SASVariableSelector)(form, "varSelector")
                Dim run = Control(Of Button)(form, "btnOK")
                Assert.Equal(0, selector.GetNumberOfAssignedVariables("Column to convert"))
                selector.AssignVariable("Column to convert", "opened")
                Pick(form, "cbInputType", "Character")
                Assert.DoesNotContain("Character", Items(form, "cbOutputType"))
                Pick(form, "cbInputFormat", "MMDDYYYY")
                Assert.Equal({"SAS Date"}, Items(form, "cbOutputType"))
                Control(Of TextBox)(form, "tbNewColumnName").Text = "opened_date"
                Pick(form, "cbOutputType", "SAS Date")
                Assert.False(run.Enabled)
                Pick(form, "cbOutputFormat", "DD-MON-YYYY")
                Assert.True(run.Enabled)
                Control(Of TextBox)(form, "tbNewColumnName").Text = ""
                Assert.False(run.Enabled)
                Control(Of TextBox)(form, "tbNewColumnName").Text = "opened_date"
            End Sub, "btnOK")
    End Sub

    <Fact>
    Public Sub CancelKeepsTheSettingsAndRunTakesTheChange()
        Dim task = NewTask()
        task.RestoreStateFromXml(TaskTests.Saved("opened", "Character", "MMDDYYYY", "a", "SAS Date", "DD-MON-YYYY", ""))
        Dim before = task.GetXmlState()
        Dim rename As Action(Of Form) = Sub(form) Control(Of TextBox)(form, "tbNewColumnName").Text = "b"
        Assert.Equal(ShowResult.Canceled, ShowWith(task, rename, "btnCancel"))
        Assert.Equal(before, task.GetXmlState())
        Assert.Contains("format 'a'n date11.;", task.GetSasCode())
        Assert.Equal(ShowResult.RunNow, ShowWith(task, rename, "btnOK"))
        Assert.Contains("<NewColumnName>b</NewColumnName>", task.GetXmlState())
        Assert.Contains("format 'b'n date11.;", task.GetSasCode())
    End Sub

End Class
