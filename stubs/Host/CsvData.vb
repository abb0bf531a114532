' Stand-in for the host program: the active data, read from a CSV file. Library WORK, member the
' file's name without its extension; the header line names the columns.
Public Class CsvData
    Implements ISASTaskConsumer, ISASTaskData, ISASTaskDataAccessor

    Private ReadOnly _columns As New List(Of CsvColumn)

    Public Sub New(ByVal path As String)
        Member = IO.Path.GetFileNameWithoutExtension(path)
        Dim lines = File.ReadAllLines(path)
        If lines.Length = 0 Then Throw New InvalidDataException(path & " has no header line")
        Dim names = lines(0).Split(","c)
        Dim rows = lines.Skip(1).Where(Function(l) l.Trim() <> "").Select(Function(l) l.Split(","c)).ToList()
        For i As Integer = 0 To names.Length - 1
            Dim index = i
            Dim values = rows.Select(Function(r) If(index < r.Length, r(index).Trim(), "")).Where(Function(v) v <> "").ToList()
            Dim number As Double
            Dim numeric = values.All(Function(v) Double.TryParse(v, NumberStyles.Float, CultureInfo.InvariantCulture, number))
            ' Numeric columns always get length 8 here, while a SAS data set can store numbers in
            ' 3 to 8 bytes and reports the length each column has.
            Dim length = If(numeric, 8, values.Select(Function(v) v.Length).DefaultIfEmpty(0).Max())
            _columns.Add(New CsvColumn(names(i).Trim(), If(numeric, VariableGroup.Numeric, VariableGroup.Character), length))
        Next
    End Sub

    Public ReadOnly Property ActiveData As ISASTaskData Implements ISASTaskConsumer.ActiveData
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Library As String = "WORK" Implements ISASTaskData.Library
    Public ReadOnly Property Member As String Implements ISASTaskData.Member

    Public ReadOnly Property Accessor As ISASTaskDataAccessor Implements ISASTaskData.Accessor
        Get
            Return Me
        End Get
    End Property

    Private _open As Boolean

    Public Sub Open() Implements ISASTaskDataAccessor.Open
        _open = True
    End Sub

    Public Sub Close() Implements ISASTaskDataAccessor.Close
        _open = False
    End Sub

    ' The file is read whole when the data is made, but as with the host's own data its columns
    ' can be read only between Open and Close.
    Private ReadOnly Property Columns As List(Of CsvColumn)
        Get
            If Not _open Then Throw New InvalidOperationException("The data is closed.")
            Return _columns
        End Get
    End Property

    Public ReadOnly Property ColumnCount As Integer Implements ISASTaskDataAccessor.ColumnCount
        Get
            Return Columns.Count
        End Get
    End Property

    Public Function ColumnInfoByIndex(ByVal index As Integer) As ISASTaskDataColumn Implements ISASTaskDataAccessor.ColumnInfoByIndex
        Return Columns(index)
    End Function

    Public Function ColumnInfoByName(ByVal name As String) As ISASTaskDataColumn Implements ISASTaskDataAccessor.ColumnInfoByName
        Return Columns.FirstOrDefault(Function(c) c.Name = name)
    End Function

End Class

Public Class CsvColumn
    Implements ISASTaskDataColumn

    Public ReadOnly Property Name As String Implements ISASTaskDataColumn.Name
    ''' <summary>
    ''' Label, format and informat are always empty strings in this stub, whereas the host reports
    ''' each column's own as stored in the SAS data set.
    ''' </summary>
    Public ReadOnly Property Label As String = "" Implements ISASTaskDataColumn.Label
    Public ReadOnly Property Format As String = "" Implements ISASTaskDataColumn.Format
    Public ReadOnly Property Informat As String = "" Implements ISASTaskDataColumn.Informat
    Public ReadOnly Property Length As Integer Implements ISASTaskDataColumn.Length
    Public ReadOnly Property Group As VariableGroup Implements ISASTaskDataColumn.Group

    Public Sub New(ByVal name As String, ByVal group As VariableGroup, ByVal length As Integer)
        Me.Name = name
        Me.Group = group
        Me.Length = length
    End Sub

End Class
