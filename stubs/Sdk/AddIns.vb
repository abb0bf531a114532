' Stand-in for the host's SDK: the add-in contracts that the task uses, and nothing more.
Namespace SAS.Shared.AddIns

    Public Enum InputResourceType
        Data
    End Enum

    ''' <summary>Tells the host that the task needs an input of this kind.</summary>
    <AttributeUsage(AttributeTargets.Class)> _
    Public Class InputRequiredAttribute
        Inherits Attribute

        Public Sub New(ByVal resource As InputResourceType)
        End Sub
    End Class

    ''' <summary>The task's identity for the host.</summary>
    <AttributeUsage(AttributeTargets.Class)> _
    Public Class ClassIdAttribute
        Inherits Attribute

        Public Sub New(ByVal classId As String)
        End Sub
    End Class

    Public Enum ShowResult
        RunNow
        Canceled
    End Enum

    Public Enum VariableGroup
        Numeric
        Character
    End Enum

    ''' <summary>What the host hands the task.</summary>
    Public Interface ISASTaskConsumer
        ReadOnly Property ActiveData As ISASTaskData
    End Interface

    Public Interface ISASTaskData
        ReadOnly Property Library As String
        ReadOnly Property Member As String
        ReadOnly Property Accessor As ISASTaskDataAccessor
    End Interface

    Public Interface ISASTaskDataAccessor
        Sub Open()
        Sub Close()
        ReadOnly Property ColumnCount As Integer
        Function ColumnInfoByIndex(ByVal index As Integer) As ISASTaskDataColumn
        Function ColumnInfoByName(ByVal name As String) As ISASTaskDataColumn
    End Interface

    Public Interface ISASTaskDataColumn
        ReadOnly Property Name As String
        ReadOnly Property Label As String
        ReadOnly Property Format As String
        ReadOnly Property Informat As String
        ReadOnly Property Length As Integer
        ReadOnly Property Group As VariableGroup
    End Interface

End Namespace
