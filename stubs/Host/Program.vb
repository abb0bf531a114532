' Stand-in for the host program: creates the task, hands it the active data, shows its dialog,
' prints the SAS program it writes, and saves and restores its state as a project would.

Public Module Program

    <STAThread()> _
    Public Function Main(ByVal args As String()) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("Usage: DATA.csv [STATE.xml]")
            Return 2
        End If
        Dim data As CsvData
        Try
            data = New CsvData(args(0))
        Catch ex As Exception
            Console.Error.WriteLine("Cannot read " & args(0) & ": " & ex.Message)
            Return 1
        End Try

        Dim task As New ColumnConverter.ColumnConverter()
        task.Consumer = data
        Console.WriteLine(task.TaskName & " (" & task.TaskCategory & "): " & task.TaskDescription)
        Dim statePath = If(args.Length > 1, args(1), Nothing)
        If statePath IsNot Nothing AndAlso File.Exists(statePath) Then task.RestoreStateFromXml(File.ReadAllText(statePath))

        Windows.Forms.Application.EnableVisualStyles()
        If task.Show(Nothing) = ShowResult.RunNow Then Console.Write(task.GetSasCode())
        ' The host saves the task with its project after Run or Cancel alike.
        If statePath IsNot Nothing Then File.WriteAllText(statePath, task.GetXmlState())
        Return 0
    End Function

End Module
