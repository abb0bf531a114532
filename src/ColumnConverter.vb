Imports System.IO
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports SAS.Shared.AddIns
Imports SAS.Tasks.Toolkit

<InputRequiredAttribute(InputResourceType.Data)> _
<ClassId("BB615A3F-C962-40de-A1D6-F0AAD2F64CAF")> _
Public Class ColumnConverter
    Inherits SasTask

    Private _settings As New ColumnConverterSettings()

    Sub New()
        InitializeComponent()
    End Sub

    Public Sub InitializeComponent()
        ProcsUsed = "PRINT" ' Procs used will display as tags on your task's description
        ProductsRequired = "BASE" ' Products required will display as tags on your task's description
        TaskCategory = "SAS Custom Examples" ' Your task will get a default category
        TaskDescription = "Column Converter"
        TaskName = "Column Converter"  'The name you will see in tasks list
    End Sub

    Public Overrides Function Show(ByVal Owner As IWin32Window) As ShowResult
        'Instantiate and set the task form
        Using form As New ColumnConverterForm(_settings)
            form.Consumer = Consumer
            ' The form works on a copy of the settings, made through their saved form.
            form.TaskModel = New XmlSerializer(GetType(ColumnConverterSettings)).Deserialize(New StringReader(GetXmlState()))

            If DialogResult.OK = form.ShowDialog(Owner) Then
                ' The form's model replaces the stored settings only on OK, so cancelling keeps the
                ' previous settings.
                _settings = form.TaskModel
                Return ShowResult.RunNow
            Else
                Return ShowResult.Canceled
            End If
        End Using
    End Function

    Public Overrides Function GetSasCode() As String
        ' The code targets whatever data set is active when it is generated.
        Return _settings.GetSasCode(Consumer.ActiveData.Library, Consumer.ActiveData.Member)
    End Function

    Public Overrides Function GetXmlState() As String
        Using writer As New StringWriter()
            Dim serializer As New XmlSerializer(GetType(ColumnConverterSettings))
            serializer.Serialize(writer, _settings)
            Return writer.ToString()
        End Using
    End Function

    Public Overrides Sub RestoreStateFromXml(ByVal xmlState As String)
        Using reader As New StringReader(xmlState)
            Dim serializer As New XmlSerializer(GetType(ColumnConverterSettings))
            ' The XML must have been written by GetXmlState with the same settings type, and it
            ' replaces the current settings entirely.
            _settings = DirectCast(serializer.Deserialize(reader), ColumnConverterSettings)
        End Using
    End Sub

End Class
