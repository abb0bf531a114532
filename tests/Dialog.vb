''' <summary>
''' Drives the task's modal dialog as the host stand-in opens it: act sees the open form, then the
''' named button is pressed. A failure inside act cancels the dialog and is thrown again.
''' </summary>
Public Module Dialog

    ''' <summary>The task on tests/data.csv, as the host stand-in opens it.</summary>
    Public Function NewTask() As ColumnConverter.ColumnConverter
        Return New ColumnConverter.ColumnConverter() With {.Consumer = New Host.CsvData(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data.csv"))}
    End Function

    Public Function ShowWith(ByVal task As ColumnConverter.ColumnConverter, ByVal act As Action(Of Form), ByVal button As String) As ShowResult
        Dim failure As Exception = Nothing
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim form = Application.OpenForms.OfType(Of ColumnConverterForm)().FirstOrDefault()
                If form Is Nothing OrElse Not form.Visible Then Return
                timer.Stop()
                Try
                    act(form)
                    Assert.True(Control(Of Button)(form, button).Enabled, button & " is disabled")
                    Control(Of Button)(form, button).PerformClick()
                Catch ex As Exception
                    failure = ex
                    form.DialogResult = DialogResult.Cancel
                End Try
            End Sub
        timer.Start()
        Dim result = task.Show(Nothing)
        timer.Dispose()
        If failure IsNot Nothing Then Throw failure
        Return result
    End Function

    Public Function Control(Of T As Windows.Forms.Control)(ByVal form As Form, ByVal name As String) As T
        Return DirectCast(form.Controls(name), T)
    End Function

    ''' <summary>Picks an item from a list, as a click on it does.</summary>
    Public Sub Pick(ByVal form As Form, ByVal name As String, ByVal item As String)
        Dim box = Control(Of ComboBox)(form, name)
        Assert.Contains(item, box.Items.Cast(Of String)())
        box.SelectedItem = item
    End Sub

    Public Function Items(ByVal form As Form, ByVal name As String) As String()
        Return Control(Of ComboBox)(form, name).Items.Cast(Of String)().ToArray()
    End Function

End Module
