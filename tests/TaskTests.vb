''' <summary>
''' Checks the names the host lists the task by, and that a state restored from XML survives a save
''' and a second restore unchanged and still yields the expected SAS code.
''' </summary>
Public Class TaskTests

    <Fact>
    Public Sub TaskIsListedByItsName()
        Dim task = NewTask()
        Assert.Equal("Column Converter", task.TaskName)
        Assert.Equal("SAS Custom Examples", task.TaskCategory)
        Assert.Equal("Column Converter", task.TaskDescription)
    End Sub

    <Fact>
    Public Sub StateRoundTripsThroughXml()
        Dim task = NewTask()
        task.RestoreStateFromXml(Saved("opened", "Character", "MMDDYYYY", "opened_date", "SAS Date", "DD-MON-YYYY", ""))
        Dim restored = NewTask()
        restored.RestoreStateFromXml(task.GetXmlState())
        ' The restored task must write identical XML, so every field, including the empty length,
        ' survives the round trip.
        Assert.Equal(task.GetXmlState(), restored.GetXmlState())
        Assert.Contains("'opened_date'n = input(compress(substr_month||substr_day||substr_year),anydtdte8.);", restored.GetSasCode())
        ' The member is data because CsvData names it after tests/data.csv without its extension.
        Assert.Contains("set WORK.data;", restored.GetSasCode())
    End Sub

    ''' <summary>A saved state in the form that GetXmlState writes.</summary>
    Public Shared Function Saved(ParamArray v As String()) As String
        ' Each value takes its element by position: column, input type, input format, new name,
        ' output type, output format, length.
        Return <ColumnConverterSettings>
                   <ColumnToConvert><%= v(0) %></ColumnToConvert>
                   <InputType><%= v(1) %></InputType>
                   <InputFormat><%= v(2) %></InputFormat>
                   <NewColumnName><%= v(3) %></NewColumnName>
                   <OutputType><%= v(4) %></OutputType>
                   <OutputFormat><%= v(5) %></OutputFormat>
                   <ColumnLength><%= v(6) %></ColumnLength>
               </ColumnConverterSettings>.ToString()
    End Function

End Class
