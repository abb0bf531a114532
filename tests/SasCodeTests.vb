''' <summary>
''' Checks the SAS program that ColumnConverterSettings.GetSasCode writes for one conversion at a
''' time, without the dialog or the host. SasCodeFor fills every setting with the source column src
''' and new column new on WORK.sample, so each test varies only the types, formats and length and
''' looks for the expected statements in the text.
''' </summary>
Public Class SasCodeTests

    Private Shared Function SasCodeFor(ByVal inputType As String, ByVal inputFormat As String, ByVal outputType As String, ByVal outputFormat As String, Optional ByVal length As String = "") As String
        Dim settings As New ColumnConverterSettings With {.ColumnToConvert = "src", .InputType = inputType, .InputFormat = inputFormat, .NewColumnName = "new", .OutputType = outputType, .OutputFormat = outputFormat, .ColumnLength = length}
        ' The library and member go straight into the set statement, as
        ' CharacterDateBecomesSasDate checks.
        Return settings.GetSasCode("WORK", "sample")
    End Function

    <Fact>
    Public Sub CharacterDateBecomesSasDate()
        Dim code = SasCodeFor("Character", "MMDDYYYY", "SAS Date", "DD-MON-YYYY")
        Assert.Contains("set WORK.sample;", code)
        Assert.Contains("format 'new'n date11.;", code)
        ' An MMDDYYYY text is cut into month, day and year, joined again and read as eight digits
        ' with anydtdte8.
        Assert.Contains("'new'n = input(compress(substr_month||substr_day||substr_year),anydtdte8.);", code)
        Assert.Contains("proc print data=ColumnConverted;", code)
    End Sub

    <Fact>
    Public Sub DayMonthNameDateTimeIsReadWithTheDateInformat()
        Dim code = SasCodeFor("Character", "DDMONYYYY:HH:MM:SS", "SAS Date Time", "DDMONYYYY:HH:MM:SS")
        ' In DDMONYYYY the month is a three-letter name, so the year starts at position 6 and the
        ' date is read with date9. rather than built with mdy.
        Assert.Contains("substr_day = substr(compress_date,1,2);", code)
        Assert.Contains("substr_month = substr(compress_date,3,3);", code)
        Assert.Contains("substr_year = substr(compress_date,6,4);", code)
        Assert.Contains("MY_MDY = input(compress(substr_day||substr_month||substr_year),date9.);", code)
        Assert.DoesNotContain("mdy(", code)
    End Sub

    <Fact>
    Public Sub LayoutWithoutSecondsSetsTheDateParts()
        Dim code = SasCodeFor("Character", "YYYYMMDD:HH:MM", "SAS Date Time", "DDMONYY:HH:MM")
        Assert.Contains("substr_year = input(substr(compress_date,1,4),4.);", code)
        Assert.Contains("substr_day = input(substr(compress_date,7,2),2.);", code)
        ' This layout has no seconds, so the seconds part is set to 0 before dhms builds the
        ' datetime.
        Assert.Contains("substr_second = 0;", code)
        Assert.Contains("'new'n = dhms(MY_MDY,substr_hour,substr_minute,substr_second);", code)
    End Sub

    <Fact>
    Public Sub NumberToNumberIsCopied()
        Dim code = SasCodeFor("Numeric", "012...includes leading 0's", "Numeric", "012...includes leading 0's", "8")
        ' A number kept as a number is copied; the leading-zero layout with length 8 becomes the
        ' z8. format.
        Assert.Contains("format 'new'n z8.;", code)
        Assert.Contains("'new'n = src;", code)
    End Sub

    <Fact>
    Public Sub CharacterOutputPutsTheNumberThroughItsLayout()
        Assert.Contains("'new'n = put(src,SSN11.);", SasCodeFor("Numeric", "012...includes leading 0's", "Character", "012-34-5678...represents an SSN", "11"))
        Dim code = SasCodeFor("Character", "012...includes leading 0's", "Character", "012...includes leading 0's", "8")
        Assert.Contains("format 'new'n $8.;", code)
        ' A Character source is first read with best32. so that put can apply the numeric layout
        ' z8.
        Assert.Contains("'new'n = put(input(src,best32.),z8.);", code)
    End Sub

    <Fact>
    Public Sub UnformattedNumericDatesAreCopiedOrCut()
        Assert.Contains("'new'n = src;", SasCodeFor("Numeric", "Unformatted SAS Date", "SAS Date", "DDMONYYYY"))
        ' A datetime held in seconds gives a date through datepart, while date to date or datetime
        ' to datetime is a plain copy.
        Assert.Contains("'new'n = datepart(src);", SasCodeFor("Numeric", "Unformatted SAS Date Time", "SAS Date", "DDMONYYYY"))
        Assert.Contains("'new'n = src;", SasCodeFor("Numeric", "Unformatted SAS Date Time", "SAS Date Time", "DDMONYYYY:HH:MM:SS"))
    End Sub

    <Fact>
    Public Sub SasDateBecomesDateTimeAtMidnight()
        Dim code = SasCodeFor("SAS Date", "DDMMYY", "SAS Date Time", "DDMONYYYY:HH:MM:SS")
        ' A SAS date counts days and a datetime counts seconds, so the date becomes midnight of
        ' that day through dhms instead of being copied.
        Assert.Contains("'new'n = dhms(src,0,0,0);", code)
        Assert.DoesNotContain("'new'n = src;", code)
    End Sub

End Class
