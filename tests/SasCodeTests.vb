Public Class SasCodeTests

    <Fact>
    Public Sub CharacterDateBecomesSasDate()
        Dim settings As New ColumnConverterSettings With {.ColumnToConvert = "opened", .InputType = "Character", .InputFormat = "MMDDYYYY", .NewColumnName = "opened_date", .OutputType = "SAS Date", .OutputFormat = "DD-MON-YYYY"}
        Dim code = settings.GetSasCode("WORK", "sample")
        Assert.Contains("set WORK.sample;", code)
        Assert.Contains("format 'opened_date'n date11.;", code)
        Assert.Contains("'opened_date'n = input(compress(substr_month||substr_day||substr_year),anydtdte8.);", code)
        Assert.Contains("proc print data=ColumnConverted;", code)
    End Sub

End Class
