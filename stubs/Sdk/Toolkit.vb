' Stand-in for the host's SDK: the base class that the host drives a task through.
Imports SAS.Shared.AddIns

Namespace SAS.Tasks.Toolkit

    Public MustInherit Class SasTask

        Public Property TaskName As String
        Public Property TaskDescription As String
        Public Property TaskCategory As String
        Public Property ProcsUsed As String
        Public Property ProductsRequired As String
        ''' <summary>Set by the host before Show.</summary>
        Public Property Consumer As ISASTaskConsumer

        Public MustOverride Function Show(ByVal Owner As IWin32Window) As ShowResult
        Public MustOverride Function GetSasCode() As String
        Public MustOverride Function GetXmlState() As String
        Public MustOverride Sub RestoreStateFromXml(ByVal xmlState As String)

    End Class

End Namespace
