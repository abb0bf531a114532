''' <summary>
''' Holds the choices for converting one column of a SAS data set, and turns them into the text of a
''' SAS program. Callers set the string properties first, each from a fixed set of labels.
''' GetSasCode then reads them, together with the caller's library and member names, and writes a
''' DATA step that builds ColumnConverted, followed by a PROC PRINT of it. Text dates are handled in
''' three stages: separators are stripped, the day, month and year are cut out by position, and a
''' date or datetime value is rebuilt from them, with the helper variables dropped from the output.
''' Labels are compared by exact text, so a label that matches no branch adds nothing to that part
''' of the program.
''' </summary>
<System.Serializable()> _
Public Class ColumnConverterSettings

#Region "Member Variables"

    ''' <summary>
    ''' Name of the source variable. GetSasCode pastes it as written into set-step expressions such
    ''' as put, compress and input, while NewColumnName is always wrapped as a name literal.
    ''' </summary>
    Private _column_to_convert As String = ""
    ''' <summary>
    ''' GetSasCode branches on "Character", "Numeric", "SAS Date" and "SAS Date Time" here.
    ''' </summary>
    Private _cbInputType As String = ""
    ''' <summary>
    ''' Picks the text layout used to cut a date or datetime apart. It is also checked for
    ''' "Unformatted SAS Date" and "Unformatted SAS Date Time", which make the source count as a
    ''' date or datetime whatever InputType holds. The six three-letter orderings trigger the
    ''' datestyle option.
    ''' </summary>
    Private _cbInputFormat As String = ""
    ''' <summary>
    ''' Always emitted as a SAS name literal 'name'n, so the new column name may contain spaces.
    ''' </summary>
    Private _tbNewColumnName As String = ""
    ''' <summary>
    ''' Compared against the same four type labels as InputType. Together with InputType, it selects
    ''' which conversion statements are written.
    ''' </summary>
    Private _cbOutputType As String = ""
    ''' <summary>
    ''' Selects the SAS format named in the format statement. For Character output it also selects
    ''' the format passed to put.
    ''' </summary>
    Private _cbOutputFormat As String = ""
    ''' <summary>
    ''' Width kept as text and only concatenated. For example, "8" becomes best8., z8., $8. or 8.,
    ''' depending on the output type and format.
    ''' </summary>
    Private _cbColumnLength As String = ""
    Public IncludeModeMedian As Boolean
    Public Title As String

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Each property below is a plain pass-through to its field, so the property and the field hold
    ''' the same value. GetSasCode reads both forms interchangeably.
    ''' </summary>
    Public Property ColumnToConvert() As String
        Get
            Return _column_to_convert
        End Get
        Set(ByVal value As String)
            _column_to_convert = value
        End Set
    End Property

    Public Property InputType() As String
        Get
            Return _cbInputType
        End Get
        Set(ByVal value As String)
            _cbInputType = value
        End Set
    End Property

    Public Property InputFormat() As String
        Get
            Return _cbInputFormat
        End Get
        Set(ByVal value As String)
            _cbInputFormat = value
        End Set
    End Property

    Public Property NewColumnName() As String
        Get
            Return _tbNewColumnName
        End Get
        Set(ByVal value As String)
            _tbNewColumnName = value
        End Set
    End Property

    Public Property OutputType() As String
        Get
            Return _cbOutputType
        End Get
        Set(ByVal value As String)
            _cbOutputType = value
        End Set
    End Property

    Public Property OutputFormat() As String
        Get
            Return _cbOutputFormat
        End Get
        Set(ByVal value As String)
            _cbOutputFormat = value
        End Set
    End Property

    ''' <summary>
    ''' Never parsed here. The text goes straight into format and informat names.
    ''' </summary>
    Public Property ColumnLength() As String
        Get
            Return _cbColumnLength
        End Get
        Set(ByVal value As String)
            _cbColumnLength = value
        End Set
    End Property

#End Region

#Region "Functions"

    ''' <summary>
    ''' Builds the program text step by step in SAS order: options, data statement, drop, format,
    ''' set, conversion statements, run, then print. Libref and Member form the two-level name
    ''' libref.member read by the set statement. The text is only returned; nothing here submits it.
    ''' </summary>
    Public Function GetSasCode(ByVal Libref As String, ByVal Member As String) As String

        ' Every statement is appended in the order SAS must run it, so reordering the blocks below
        ' changes the program.
        Dim sasCode As New System.Text.StringBuilder

        sasCode.AppendLine()
        ' The DATESTYLE system option sets how SAS resolves an ambiguous day, month and year order
        ' when the ANYDTDTE informats read a date. It is written only for these six orderings,
        ' before the data step starts.
        If _cbInputFormat = "MDY" Or _cbInputFormat = "MYD" Or _cbInputFormat = "DMY" Or _cbInputFormat = "DYM" Or _cbInputFormat = "YMD" Or _cbInputFormat = "YDM" Then
            sasCode.Append("options datestyle = " & _cbInputFormat & ";" & Environment.NewLine)
        End If
        ' A one-level data set name, so the result lands in WORK. Each generated program writes
        ' the same name and replaces any earlier result.
        sasCode.AppendFormat("data ColumnConverted;" & Environment.NewLine)

        ' compress_date and the substr_ variables exist only to assemble the date. Dropping them
        ' keeps them out of ColumnConverted.
        If (InputType = "Character" Or InputType = "Numeric") And OutputType = "SAS Date" Then
            sasCode.AppendFormat("drop compress_date substr_year substr_day substr_month;" & Environment.NewLine)
        ElseIf InputType = "Character" And OutputType = "SAS Date Time" Then
            ' The datetime path also creates the hour, minute and second parts and the
            ' intermediate date MY_MDY, so all of them are dropped as well.
            sasCode.AppendFormat("drop compress_date substr_year substr_day substr_month substr_hour substr_minute substr_second MY_MDY;" & Environment.NewLine)
        End If

        ' The format statement is assembled in pieces: the name literal here, one format from the
        ' blocks below, and the closing semicolon appended after them.
        sasCode.AppendFormat("format '" & NewColumnName & "'n ")
        ' Maps each date label to a SAS date format. The letter suffix picks the separator (B
        ' blank, C colon, D dash, N none, P period, S slash) and the number is the width. For
        ' example, "DD/MM/YYYY" gives ddmmyyS10. and "YYYY-MM-DD" gives yymmddD10.
        If OutputType = "SAS Date" Then
            If OutputFormat = "DD" Then sasCode.AppendFormat("day2.")
            If OutputFormat = "DDD" Then sasCode.AppendFormat("julday3.")
            If OutputFormat = "DDMON" Then sasCode.AppendFormat("date5.")
            If OutputFormat = "DDMONYY" Then sasCode.AppendFormat("date7.")
            If OutputFormat = "DDMONYYYY" Then sasCode.AppendFormat("date9.")
            If OutputFormat = "DD-MON-YYYY" Then sasCode.AppendFormat("date11.")
            If OutputFormat = "DD MM YY" Then sasCode.AppendFormat("ddmmyyB8.")
            If OutputFormat = "DD MM YYYY" Then sasCode.AppendFormat("ddmmyyB10.")
            If OutputFormat = "DD:MM:YY" Then sasCode.AppendFormat("ddmmyyC8.")
            If OutputFormat = "DD:MM:YYYY" Then sasCode.AppendFormat("ddmmyyC10.")
            If OutputFormat = "DD-MM-YY" Then sasCode.AppendFormat("ddmmyyD8.")
            If OutputFormat = "DD-MM-YYYY" Then sasCode.AppendFormat("ddmmyyD10.")
            If OutputFormat = "DDMMYY" Then sasCode.AppendFormat("ddmmyyN6.")
            If OutputFormat = "DDMMYYYY" Then sasCode.AppendFormat("ddmmyyN8.")
            If OutputFormat = "DD.MM.YY" Then sasCode.AppendFormat("ddmmyyP8.")
            If OutputFormat = "DD.MM.YYYY" Then sasCode.AppendFormat("ddmmyyP10.")
            If OutputFormat = "DD/MM/YY" Then sasCode.AppendFormat("ddmmyyS8.")
            If OutputFormat = "DD/MM/YYYY" Then sasCode.AppendFormat("ddmmyyS10.")
            If OutputFormat = "MON" Then sasCode.AppendFormat("monname3.")
            If OutputFormat = "MONTH" Then sasCode.AppendFormat("monname9.")
            If OutputFormat = "MMYY" Then sasCode.AppendFormat("mmyyN5.")
            If OutputFormat = "MMYYYY" Then sasCode.AppendFormat("mmyyN7.")
            If OutputFormat = "MM:YY" Then sasCode.AppendFormat("mmyyC5.")
            If OutputFormat = "MM:YYYY" Then sasCode.AppendFormat("mmyyC7.")
            If OutputFormat = "MM-YY" Then sasCode.AppendFormat("mmyyD5.")
            If OutputFormat = "MM-YYYY" Then sasCode.AppendFormat("mmyyD7.")
            If OutputFormat = "MM.YY" Then sasCode.AppendFormat("mmyyP5.")
            If OutputFormat = "MM.YYYY" Then sasCode.AppendFormat("mmyyP7.")
            If OutputFormat = "MM/YY" Then sasCode.AppendFormat("mmyyS5.")
            If OutputFormat = "MM/YYYY" Then sasCode.AppendFormat("mmyyS7.")
            If OutputFormat = "MM DD YY" Then sasCode.AppendFormat("mmddyyB8.")
            If OutputFormat = "MM DD YYYY" Then sasCode.AppendFormat("mmddyyB10.")
            If OutputFormat = "MM:DD:YY" Then sasCode.AppendFormat("mmddyyC8.")
            If OutputFormat = "MM:DD:YYYY" Then sasCode.AppendFormat("mmddyyC10.")
            If OutputFormat = "MM-DD-YY" Then sasCode.AppendFormat("mmddyyD8.")
            If OutputFormat = "MM-DD-YYYY" Then sasCode.AppendFormat("mmddyyD10.")
            If OutputFormat = "MMDDYY" Then sasCode.AppendFormat("mmddyyN6.")
            If OutputFormat = "MMDDYYYY" Then sasCode.AppendFormat("mmddyyN8.")
            If OutputFormat = "MM.DD.YY" Then sasCode.AppendFormat("mmddyyP8.")
            If OutputFormat = "MM.DD.YYYY" Then sasCode.AppendFormat("mmddyyP10.")
            If OutputFormat = "MM/DD/YY" Then sasCode.AppendFormat("mmddyyS8.")
            If OutputFormat = "MM/DD/YYYY" Then sasCode.AppendFormat("mmddyyS10.")
            If OutputFormat = "YYDDD" Then sasCode.AppendFormat("julian5.")
            If OutputFormat = "YYYYDDD" Then sasCode.AppendFormat("julian7.")
            If OutputFormat = "YY MM DD" Then sasCode.AppendFormat("yymmddB8.")
            If OutputFormat = "YYYY MM DD" Then sasCode.AppendFormat("yymmddB10.")
            If OutputFormat = "YY:MM:DD" Then sasCode.AppendFormat("yymmddC8.")
            If OutputFormat = "YYYY:MM:DD" Then sasCode.AppendFormat("yymmddC10.")
            If OutputFormat = "YY-MM-DD" Then sasCode.AppendFormat("yymmddD8.")
            If OutputFormat = "YYYY-MM-DD" Then sasCode.AppendFormat("yymmddD10.")
            If OutputFormat = "YYMMDD" Then sasCode.AppendFormat("yymmddN6.")
            If OutputFormat = "YYYYMMDD" Then sasCode.AppendFormat("yymmddN8.")
            If OutputFormat = "YY.MM.DD" Then sasCode.AppendFormat("yymmddP8.")
            If OutputFormat = "YYYY.MM.DD" Then sasCode.AppendFormat("yymmddP10.")
            If OutputFormat = "YY/MM/DD" Then sasCode.AppendFormat("yymmddS8.")
            If OutputFormat = "YYYY/MM/DD" Then sasCode.AppendFormat("yymmddS10.")
        End If

        ' Datetime labels map to datetime formats whose widths fit the shown layout. For example,
        ' "DDMONYYYY:HH:MM:SS" gives datetime19.
        If OutputType = "SAS Date Time" Then
            If OutputFormat = "MM/DD/YY HH:MM AM/PM" Then sasCode.AppendFormat("mdyampm17.")
            If OutputFormat = "MM/DD/YYYY HH:MM AM/PM" Then sasCode.AppendFormat("mdyampm19.")
            If OutputFormat = "DDMONYY:HH:MM" Then sasCode.AppendFormat("datetime13.")
            If OutputFormat = "DDMONYY:HH:MM:SS" Then sasCode.AppendFormat("datetime16.")
            If OutputFormat = "DDMONYYYY:HH:MM:SS" Then sasCode.AppendFormat("datetime19.")
            If OutputFormat = "DDMONYY:HH AM/PM" Then sasCode.AppendFormat("dateampm13.")
            If OutputFormat = "DDMONYY:HH:MM AM/PM" Then sasCode.AppendFormat("dateampm16.")
            If OutputFormat = "DDMONYY:HH:MM:SS AM/PM" Then sasCode.AppendFormat("dateampm19.")
            If OutputFormat = "DDMONYYYY:HH:MM:SS AM/PM" Then sasCode.AppendFormat("dateampm22.")
        End If

        ' For a value of 42 with ColumnLength "5", best5. shows "42" and z5. shows "00042".
        If OutputType = "Numeric" Then
            If OutputFormat = "123...excludes leading 0's" Then sasCode.AppendFormat("best" & ColumnLength & ".")
            If OutputFormat = "012...includes leading 0's" Then sasCode.AppendFormat("z" & ColumnLength & ".")
        End If

        ' All three labels give a character format $w. The leading zeros or SSN dashes come from
        ' the put statements further down, not from this format.
        If OutputType = "Character" Then
            If OutputFormat = "012-34-5678...represents an SSN" Or OutputFormat = "012...includes leading 0's" Or OutputFormat = "123...excludes leading 0's" Then sasCode.AppendFormat("$" & ColumnLength & ".")
        End If

        ' Ends the format statement, whichever format, if any, was appended.
        sasCode.AppendFormat(";" & Environment.NewLine)
        ' Placeholders {0} and {1} receive the library and member, and {2} receives the newline.
        sasCode.AppendFormat("set {0}.{1};{2}", Libref, Member, Environment.NewLine)

        ' Builds a SAS date from text or from a number that holds the digits of a date.
        If (_cbInputType = "Character" Or _cbInputType = "Numeric") And _cbOutputType = "SAS Date" Then
            ' A numeric source is first written as zero-padded text, so the position-based cutting
            ' below works the same way as it does for text.
            If _cbInputType = "Numeric" Then
                ' z6. keeps a leading zero that the number lost. For example, 10523 with MMDDYY
                ' becomes "010523", so the month reads as "01" rather than "10".
                If _cbInputFormat = "YYDDMM" Or _cbInputFormat = "YYMMDD" Or _cbInputFormat = "DDMMYY" Or _cbInputFormat = "DDYYMM" Or _cbInputFormat = "MMYYDD" Or _cbInputFormat = "MMDDYY" Then sasCode.AppendFormat("compress_date = put(" & ColumnToConvert & ",z6.);" & Environment.NewLine)
                ' Eight-digit layouts carry a four-digit year. For example, 1052023 with MMDDYYYY
                ' becomes "01052023".
                If _cbInputFormat = "YYYYDDMM" Or _cbInputFormat = "YYYYMMDD" Or _cbInputFormat = "DDMMYYYY" Or _cbInputFormat = "DDYYYYMM" Or _cbInputFormat = "MMYYYYDD" Or _cbInputFormat = "MMDDYYYY" Then sasCode.AppendFormat("compress_date = put(" & ColumnToConvert & ",z8.);" & Environment.NewLine)
            End If

            ' Strips space, slash, hyphen, backslash, period, underscore, colon, comma and
            ' asterisk. For example, "12/31/2023" becomes "12312023" before it is cut by position.
            If _cbInputType = "Character" And (_cbOutputType = "SAS Date" Or _cbOutputType = "SAS Date Time") Then sasCode.AppendFormat("compress_date = compress(" & ColumnToConvert & ",' /-\._:,*');" & Environment.NewLine)
            ' Each layout block cuts the parts at fixed positions in compress_date. Days and
            ' months therefore need two digits with leading zeros: "1/5/23" compresses to "1523",
            ' and these positions would then take the wrong characters.
            If _cbInputFormat = "YYDDMM" Then
                sasCode.AppendFormat("substr_year = substr(compress_date,1,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_day = substr(compress_date,3,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_month = substr(compress_date,5,2);" & Environment.NewLine)
            End If
            If _cbInputFormat = "YYMMDD" Then
                sasCode.AppendFormat("substr_year = substr(compress_date,1,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_month = substr(compress_date,3,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_day = substr(compress_date,5,2);" & Environment.NewLine)
            End If
            If _cbInputFormat = "MMYYDD" Then
                sasCode.AppendFormat("substr_month = substr(compress_date,1,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_year = substr(compress_date,3,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_day = substr(compress_date,5,2);" & Environment.NewLine)
            End If
            If _cbInputFormat = "MMDDYY" Then
                sasCode.AppendFormat("substr_month = substr(compress_date,1,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_day = substr(compress_date,3,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_year = substr(compress_date,5,2);" & Environment.NewLine)
            End If
            If _cbInputFormat = "DDYYMM" Then
                sasCode.AppendFormat("substr_day = substr(compress_date,1,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_year = substr(compress_date,3,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_month = substr(compress_date,5,2);" & Environment.NewLine)
            End If
            If _cbInputFormat = "DDMMYY" Then
                sasCode.AppendFormat("substr_day = substr(compress_date,1,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_month = substr(compress_date,3,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_year = substr(compress_date,5,2);" & Environment.NewLine)
            End If
            ' With a four-digit year at the front, the day and month start at positions 5 and 7
            ' instead of 3 and 5.
            If _cbInputFormat = "YYYYDDMM" Then
                sasCode.AppendFormat("substr_year = substr(compress_date,1,4);" & Environment.NewLine)
                sasCode.AppendFormat("substr_day = substr(compress_date,5,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_month = substr(compress_date,7,2);" & Environment.NewLine)
            End If
            If _cbInputFormat = "YYYYMMDD" Then
                sasCode.AppendFormat("substr_year = substr(compress_date,1,4);" & Environment.NewLine)
                sasCode.AppendFormat("substr_month = substr(compress_date,5,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_day = substr(compress_date,7,2);" & Environment.NewLine)
            End If
            If _cbInputFormat = "MMYYYYDD" Then
                sasCode.AppendFormat("substr_month = substr(compress_date,1,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_year = substr(compress_date,3,4);" & Environment.NewLine)
                sasCode.AppendFormat("substr_day = substr(compress_date,7,2);" & Environment.NewLine)
            End If
            If _cbInputFormat = "MMDDYYYY" Then
                sasCode.AppendFormat("substr_month = substr(compress_date,1,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_day = substr(compress_date,3,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_year = substr(compress_date,5,4);" & Environment.NewLine)
            End If
            If _cbInputFormat = "DDYYYYMM" Then
                sasCode.AppendFormat("substr_day = substr(compress_date,1,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_year = substr(compress_date,3,4);" & Environment.NewLine)
                sasCode.AppendFormat("substr_month = substr(compress_date,7,2);" & Environment.NewLine)
            End If
            If _cbInputFormat = "DDMMYYYY" Then
                sasCode.AppendFormat("substr_day = substr(compress_date,1,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_month = substr(compress_date,3,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_year = substr(compress_date,5,4);" & Environment.NewLine)
            End If
            ' The month is three letters at positions 3 to 5. For example, "31DEC23" gives day
            ' "31", month "DEC" and year "23".
            If _cbInputFormat = "DDMONYY" Then
                sasCode.AppendFormat("substr_day = substr(compress_date,1,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_month = substr(compress_date,3,3);" & Environment.NewLine)
                sasCode.AppendFormat("substr_year = substr(compress_date,6,2);" & Environment.NewLine)
            End If
            If _cbInputFormat = "DDMONYYYY" Then
                sasCode.AppendFormat("substr_day = substr(compress_date,1,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_month = substr(compress_date,3,3);" & Environment.NewLine)
                sasCode.AppendFormat("substr_year = substr(compress_date,6,4);" & Environment.NewLine)
            End If

            ' Whatever the source order, the parts are rejoined as month, day, year before being
            ' read. For example, DDMMYY "311223" gives day 31, month 12 and year 23, which becomes
            ' "123123" and is read with anydtdte6.
            If _cbInputFormat = "MMDDYY" Or _cbInputFormat = "MMYYDD" Or _cbInputFormat = "DDMMYY" Or _cbInputFormat = "DDYYMM" Or _cbInputFormat = "YYMMDD" Or _cbInputFormat = "YYDDMM" Then sasCode.AppendFormat("'" & NewColumnName & "'n = input(compress(substr_month||substr_day||substr_year),anydtdte6.);" & Environment.NewLine)
            ' The same reordering with a four-digit year. For example, YYYYMMDD "20231231" becomes
            ' "12312023" and is read with anydtdte8.
            If _cbInputFormat = "MMDDYYYY" Or _cbInputFormat = "MMYYYYDD" Or _cbInputFormat = "DDMMYYYY" Or _cbInputFormat = "DDYYYYMM" Or _cbInputFormat = "YYYYMMDD" Or _cbInputFormat = "YYYYDDMM" Then sasCode.AppendFormat("'" & NewColumnName & "'n = input(compress(substr_month||substr_day||substr_year),anydtdte8.);" & Environment.NewLine)
            ' The month-name layouts are rejoined in their own day, month, year order, for example
            ' "31DEC23", which the date7. informat reads directly.
            If _cbInputFormat = "DDMONYY" Then sasCode.AppendFormat("'" & NewColumnName & "'n = input(compress(substr_day||substr_month||substr_year),date7.);" & Environment.NewLine)
            If _cbInputFormat = "DDMONYYYY" Then sasCode.AppendFormat("'" & NewColumnName & "'n = input(compress(substr_day||substr_month||substr_year),date9.);" & Environment.NewLine)
        End If

        ' Unlike the date-only path, the parts here are turned into numbers with the 2. or 4.
        ' informat, because mdy and dhms below take numeric arguments.
        If _cbInputType = "Character" And _cbOutputType = "SAS Date Time" Then
            sasCode.AppendFormat("compress_date = compress(" & ColumnToConvert & ",' /-\._:,*');" & Environment.NewLine)
            ' Two-digit-year layouts take six characters, so their time digits start at position
            ' 7.
            If _cbInputFormat = "YYDDMM:HH:MM:SS" Or _cbInputFormat = "YYDDMM:HH:MM" Then
                sasCode.AppendFormat("substr_year = input(substr(compress_date,1,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_day = input(substr(compress_date,3,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_month = input(substr(compress_date,5,2),2.);" & Environment.NewLine)
            End If
            If _cbInputFormat = "YYMMDD:HH:MM:SS" Or _cbInputFormat = "YYMMDD:HH:MM" Then
                sasCode.AppendFormat("substr_year = input(substr(compress_date,1,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_month = input(substr(compress_date,3,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_day = input(substr(compress_date,5,2),2.);" & Environment.NewLine)
            End If
            If _cbInputFormat = "MMYYDD:HH:MM:SS" Or _cbInputFormat = "MMYYDD:HH:MM" Then
                sasCode.AppendFormat("substr_month = input(substr(compress_date,1,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_year = input(substr(compress_date,3,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_day = input(substr(compress_date,5,2),2.);" & Environment.NewLine)
            End If
            If _cbInputFormat = "MMDDYY:HH:MM:SS" Or _cbInputFormat = "MMDDYY:HH:MM" Then
                sasCode.AppendFormat("substr_month = input(substr(compress_date,1,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_day = input(substr(compress_date,3,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_year = input(substr(compress_date,5,2),2.);" & Environment.NewLine)
            End If
            If _cbInputFormat = "DDYYMM:HH:MM:SS" Or _cbInputFormat = "DDYYMM:HH:MM" Then
                sasCode.AppendFormat("substr_day = input(substr(compress_date,1,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_year = input(substr(compress_date,3,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_month = input(substr(compress_date,5,2),2.);" & Environment.NewLine)
            End If
            If _cbInputFormat = "DDMMYY:HH:MM:SS" Or _cbInputFormat = "DDMMYY:HH:MM" Then
                sasCode.AppendFormat("substr_day = input(substr(compress_date,1,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_month = input(substr(compress_date,3,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_year = input(substr(compress_date,5,2),2.);" & Environment.NewLine)
            End If
            ' Four-digit-year layouts take eight characters, so their time digits start at
            ' position 9.
            If _cbInputFormat = "YYYYDDMM:HH:MM:SS" Or _cbInputFormat = "YYYYDDMM:HH:MM" Then
                sasCode.AppendFormat("substr_year = input(substr(compress_date,1,4),4.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_day = input(substr(compress_date,5,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_month = input(substr(compress_date,7,2),2.);" & Environment.NewLine)
            End If
            If _cbInputFormat = "YYYYMMDD:HH:MM:SS" Or _cbInputFormat = "YYYYMMDD:HH:MM" Then
                sasCode.AppendFormat("substr_year = input(substr(compress_date,1,4),4.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_month = input(substr(compress_date,5,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_day = input(substr(compress_date,7,2),2.);" & Environment.NewLine)
            End If
            If _cbInputFormat = "MMYYYYDD:HH:MM:SS" Or _cbInputFormat = "MMYYYYDD:HH:MM" Then
                sasCode.AppendFormat("substr_month = input(substr(compress_date,1,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_year = input(substr(compress_date,3,4),4.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_day = input(substr(compress_date,7,2),2.);" & Environment.NewLine)
            End If
            If _cbInputFormat = "MMDDYYYY:HH:MM:SS" Or _cbInputFormat = "MMDDYYYY:HH:MM" Then
                sasCode.AppendFormat("substr_month = input(substr(compress_date,1,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_day = input(substr(compress_date,3,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_year = input(substr(compress_date,5,4),4.);" & Environment.NewLine)
            End If
            If _cbInputFormat = "DDYYYYMM:HH:MM:SS" Or _cbInputFormat = "DDYYYYMM:HH:MM" Then
                sasCode.AppendFormat("substr_day = input(substr(compress_date,1,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_year = input(substr(compress_date,3,4),4.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_month = input(substr(compress_date,7,2),2.);" & Environment.NewLine)
            End If
            If _cbInputFormat = "DDMMYYYY:HH:MM:SS" Or _cbInputFormat = "DDMMYYYY:HH:MM" Then
                sasCode.AppendFormat("substr_day = input(substr(compress_date,1,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_month = input(substr(compress_date,3,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_year = input(substr(compress_date,5,4),4.);" & Environment.NewLine)
            End If
            ' The day, month and year stay as text here because the month is letters. They are
            ' rejoined and read as a date further down.
            If _cbInputFormat = "DDMONYY:HH:MM:SS" Or _cbInputFormat = "DDMONYY:HH:MM" Then
                sasCode.AppendFormat("substr_day = substr(compress_date,1,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_month = substr(compress_date,3,3);" & Environment.NewLine)
                sasCode.AppendFormat("substr_year = substr(compress_date,6,2);" & Environment.NewLine)
            End If
            If _cbInputFormat = "DDMONYYYY:HH:MM:SS" Or _cbInputFormat = "DDMONYYYY:HH:MM" Then
                sasCode.AppendFormat("substr_day = substr(compress_date,1,2);" & Environment.NewLine)
                sasCode.AppendFormat("substr_month = substr(compress_date,3,3);" & Environment.NewLine)
                sasCode.AppendFormat("substr_year = substr(compress_date,6,4);" & Environment.NewLine)
            End If

            ' Trace for MMDDYY:HH:MM:SS: "12/31/23 14:05:09" compresses to "123123140509". Hour is
            ' 14 (positions 7–8), minute 05 (9–10), second 09 (11–12). mdy builds the day, and
            ' dhms adds the time to give seconds since the SAS epoch.
            If _cbInputFormat = "MMDDYY:HH:MM:SS" Or _cbInputFormat = "MMYYDD:HH:MM:SS" Or _cbInputFormat = "DDMMYY:HH:MM:SS" Or _cbInputFormat = "DDYYMM:HH:MM:SS" Or _cbInputFormat = "YYMMDD:HH:MM:SS" Or _cbInputFormat = "YYDDMM:HH:MM:SS" Then
                sasCode.AppendFormat("substr_hour = input(substr(compress_date,7,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_minute = input(substr(compress_date,9,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_second = input(substr(compress_date,11,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("MY_MDY = mdy(substr_month,substr_day,substr_year);" & Environment.NewLine)
                sasCode.AppendFormat("'" & NewColumnName & "'n = dhms(MY_MDY,substr_hour,substr_minute,substr_second);" & Environment.NewLine)
            End If
            ' The same cut without a seconds field, so the seconds are fixed at 0 and dhms lands
            ' on the whole minute.
            If _cbInputFormat = "MMDDYY:HH:MM" Or _cbInputFormat = "MMYYDD:HH:MM" Or _cbInputFormat = "DDMMYY:HH:MM" Or _cbInputFormat = "DDYYMM:HH:MM" Or _cbInputFormat = "YYMMDD:HH:MM" Or _cbInputFormat = "YYDDMM:HH:MM" Then
                sasCode.AppendFormat("substr_hour = input(substr(compress_date,7,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_minute = input(substr(compress_date,9,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_second = 0;" & Environment.NewLine)
                sasCode.AppendFormat("MY_MDY = mdy(substr_month,substr_day,substr_year);" & Environment.NewLine)
                sasCode.AppendFormat("'" & NewColumnName & "'n = dhms(MY_MDY,substr_hour,substr_minute,substr_second);" & Environment.NewLine)
            End If

            ' Trace for YYYYMMDD:HH:MM:SS: "2023-12-31 14:05:09" compresses to "20231231140509".
            ' The year comes from positions 1–4, month 5–6, day 7–8, hour 9–10, minute 11–12 and
            ' second 13–14.
            If _cbInputFormat = "MMDDYYYY:HH:MM:SS" Or _cbInputFormat = "MMYYYYDD:HH:MM:SS" Or _cbInputFormat = "DDMMYYYY:HH:MM:SS" Or _cbInputFormat = "DDYYYYMM:HH:MM:SS" Or _cbInputFormat = "YYYYMMDD:HH:MM:SS" Or _cbInputFormat = "YYYYDDMM:HH:MM:SS" Then
                sasCode.AppendFormat("substr_hour = input(substr(compress_date,9,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_minute = input(substr(compress_date,11,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_second = input(substr(compress_date,13,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("MY_MDY = mdy(substr_month,substr_day,substr_year);" & Environment.NewLine)
                sasCode.AppendFormat("'" & NewColumnName & "'n = dhms(MY_MDY,substr_hour,substr_minute,substr_second);" & Environment.NewLine)
            End If
            If _cbInputFormat = "MMDDYYYY:HH:MM" Or _cbInputFormat = "MMYYYYDD:HH:MM" Or _cbInputFormat = "DDMMYYYY:HH:MM" Or _cbInputFormat = "DDYYYYMM:HH:MM" Or _cbInputFormat = "YYYYMMDD:HH:MM" Or _cbInputFormat = "YYYYDDMM:HH:MM" Then
                sasCode.AppendFormat("substr_hour = input(substr(compress_date,9,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_minute = input(substr(compress_date,11,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_second = 0;" & Environment.NewLine)
                sasCode.AppendFormat("MY_MDY = mdy(substr_month,substr_day,substr_year);" & Environment.NewLine)
                sasCode.AppendFormat("'" & NewColumnName & "'n = dhms(MY_MDY,substr_hour,substr_minute,substr_second);" & Environment.NewLine)
            End If

            ' A month name can't reach mdy, so the DDMON date is read with date7. or date9., as the
            ' date-only DDMONYY and DDMONYYYY layouts are.
            If _cbInputFormat = "DDMONYY:HH:MM:SS" Then
                ' The date part "31DEC23" takes seven characters. For example, "31DEC23:14:05:09"
                ' compresses to "31DEC23140509", so the hour sits at positions 8–9.
                sasCode.AppendFormat("substr_hour = input(substr(compress_date,8,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_minute = input(substr(compress_date,10,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_second = input(substr(compress_date,12,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("MY_MDY = input(compress(substr_day||substr_month||substr_year),date7.);" & Environment.NewLine)
                sasCode.AppendFormat("'" & NewColumnName & "'n = dhms(MY_MDY,substr_hour,substr_minute,substr_second);" & Environment.NewLine)
            End If
            If _cbInputFormat = "DDMONYY:HH:MM" Then
                sasCode.AppendFormat("substr_hour = input(substr(compress_date,8,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_minute = input(substr(compress_date,10,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_second = 0;" & Environment.NewLine)
                sasCode.AppendFormat("MY_MDY = input(compress(substr_day||substr_month||substr_year),date7.);" & Environment.NewLine)
                sasCode.AppendFormat("'" & NewColumnName & "'n = dhms(MY_MDY,substr_hour,substr_minute,substr_second);" & Environment.NewLine)
            End If
            If _cbInputFormat = "DDMONYYYY:HH:MM:SS" Then
                ' The date part "31DEC2023" takes nine characters, so the hour, minute and second
                ' start at positions 10, 12 and 14.
                sasCode.AppendFormat("substr_hour = input(substr(compress_date,10,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_minute = input(substr(compress_date,12,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_second = input(substr(compress_date,14,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("MY_MDY = input(compress(substr_day||substr_month||substr_year),date9.);" & Environment.NewLine)
                sasCode.AppendFormat("'" & NewColumnName & "'n = dhms(MY_MDY,substr_hour,substr_minute,substr_second);" & Environment.NewLine)
            End If
            If _cbInputFormat = "DDMONYYYY:HH:MM" Then
                sasCode.AppendFormat("substr_hour = input(substr(compress_date,10,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_minute = input(substr(compress_date,12,2),2.);" & Environment.NewLine)
                sasCode.AppendFormat("substr_second = 0;" & Environment.NewLine)
                sasCode.AppendFormat("MY_MDY = input(compress(substr_day||substr_month||substr_year),date9.);" & Environment.NewLine)
                sasCode.AppendFormat("'" & NewColumnName & "'n = dhms(MY_MDY,substr_hour,substr_minute,substr_second);" & Environment.NewLine)
            End If

        End If

        ' Reads the text as a number using best with the given width. For example, "00042" with
        ' ColumnLength "5" yields 42.
        If _cbInputType = "Character" And _cbOutputType = "Numeric" Then sasCode.AppendFormat("'" & NewColumnName & "'n = input(" & ColumnToConvert & ",best" & ColumnLength & ".);" & Environment.NewLine)
        If (_cbInputType = "Numeric" Or _cbInputType = "Character") And _cbOutputType = "Character" Then
            ' These layouts are number formats, so a text column is read as a number first.
            Dim source As String = ColumnToConvert
            If _cbInputType = "Character" Then source = "input(" & ColumnToConvert & ",best32.)"
            ' For example, 42 with ColumnLength "5" becomes "00042".
            If _cbOutputFormat = "012...includes leading 0's" Then sasCode.AppendFormat("'" & NewColumnName & "'n = put(" & source & ",z" & ColumnLength & ".);" & Environment.NewLine)
            ' The SSN11. format writes the value as nine digits split 3-2-4. For example, 12345678
            ' becomes "012-34-5678".
            If _cbOutputFormat = "012-34-5678...represents an SSN" Then sasCode.AppendFormat("'" & NewColumnName & "'n = put(" & source & ",SSN11.);" & Environment.NewLine)
            ' A plain w. format, so the number is written without leading zeros within the given
            ' width.
            If _cbOutputFormat = "123...excludes leading 0's" Then sasCode.AppendFormat("'" & NewColumnName & "'n = put(" & source & "," & ColumnLength & ".);" & Environment.NewLine)
        End If
        ' A date source kept as a date, or a number kept as a number, is copied unchanged. Only the
        ' format statement above changes how it is shown.
        If ((_cbInputType = "SAS Date" Or _cbInputFormat = "Unformatted SAS Date") And _cbOutputType = "SAS Date") Or (_cbInputType = "Numeric" And _cbOutputType = "Numeric") Then sasCode.AppendFormat("'" & NewColumnName & "'n = " & ColumnToConvert & ";" & Environment.NewLine)
        ' A date counts days and a datetime counts seconds, so the day becomes its midnight.
        If (_cbInputType = "SAS Date" Or _cbInputFormat = "Unformatted SAS Date") And _cbOutputType = "SAS Date Time" Then sasCode.AppendFormat("'" & NewColumnName & "'n = dhms(" & ColumnToConvert & ",0,0,0);" & Environment.NewLine)
        ' datepart drops the time of day and keeps the day count. For example, a datetime of
        ' 31DEC2023:14:05:09 becomes the date 31DEC2023.
        If (_cbInputType = "SAS Date Time" Or _cbInputFormat = "Unformatted SAS Date Time") And _cbOutputType = "SAS Date" Then sasCode.AppendFormat("'" & NewColumnName & "'n = datepart(" & ColumnToConvert & ");" & Environment.NewLine)
        ' A datetime that stays a datetime is copied unchanged, and only the format statement
        ' changes how it is shown.
        If (_cbInputType = "SAS Date Time" Or _cbInputFormat = "Unformatted SAS Date Time") And _cbOutputType = "SAS Date Time" Then sasCode.AppendFormat("'" & NewColumnName & "'n = " & ColumnToConvert & ";" & Environment.NewLine)

        ' Closes the DATA step. Every branch above writes its statements before this point.
        sasCode.AppendFormat("run;" & Environment.NewLine)
        sasCode.AppendLine()
        ' Prints the new data set so the converted column can be checked next to the source
        ' columns.
        sasCode.Append("proc print data=ColumnConverted;" & Environment.NewLine)
        sasCode.Append("run;" & Environment.NewLine)
        sasCode.AppendLine()

        ' Returns the whole program as one string, which starts and ends with a blank line.
        Return sasCode.ToString()

    End Function

#End Region

End Class
