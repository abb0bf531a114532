' Stand-in for the host's SDK: the variable selector control and its types.
Namespace SAS.EG.Controls

    Public Enum VARTYPE
        VARTYPE_NUMERIC
        VARTYPE_CHARACTER
    End Enum

    Public Class VariableAssignedEventArgs
        Inherits EventArgs

        Public ReadOnly Property RoleName As String
        Public ReadOnly Property VarName As String

        Public Sub New(ByVal roleName As String, ByVal varName As String)
            Me.RoleName = roleName
            Me.VarName = varName
        End Sub
    End Class

    Public Class VariableDeassignedEventArgs
        Inherits EventArgs

        Public ReadOnly Property RoleName As String
        Public ReadOnly Property VarName As String

        Public Sub New(ByVal roleName As String, ByVal varName As String)
            Me.RoleName = roleName
            Me.VarName = varName
        End Sub
    End Class

    ''' <summary>
    ''' A list of the variables to assign, a tree of the roles with the variables assigned to each,
    ''' and buttons to assign the selected variable to the selected role and to remove an assigned one.
    ''' </summary>
    Public Class SASVariableSelector
        Inherits UserControl

        Public Enum ROLETYPE
            ROLE_CLASS
        End Enum

        Public Class AddVariableParams
            Public Name As String
            Public Label As String
            Public Format As String
            Public Informat As String
            Public MaxLength As Integer
            Public Type As VARTYPE
        End Class

        Public Class AddRoleParams
            Public Name As String
            Public Type As ROLETYPE
            Public MinNumVars As Integer
            Public MaxNumVars As Integer
            Public Unique As Boolean
        End Class

        Public Event VariableAssigned(ByVal sender As Object, ByVal ea As VariableAssignedEventArgs)
        Public Event VariableDeassigned(ByVal sender As Object, ByVal ea As VariableDeassignedEventArgs)

        Public Property CacheDirtyFlag As Boolean
        Public Property CachePath As String

        Private ReadOnly _variablesTitle As New Label With {.Dock = DockStyle.Top}
        Private ReadOnly _variables As New ListView With {.Name = "variables", .Dock = DockStyle.Fill, .View = View.Details, .MultiSelect = False, .FullRowSelect = True, .HideSelection = False}
        Private ReadOnly _rolesTitle As New Label With {.Dock = DockStyle.Top}
        Private ReadOnly _roles As New TreeView With {.Name = "roles", .Dock = DockStyle.Fill, .HideSelection = False}
        Private ReadOnly _assign As New Button With {.Text = ">", .Width = 40}
        Private ReadOnly _remove As New Button With {.Text = "<", .Width = 40}
        Private ReadOnly _roleParams As New Dictionary(Of String, AddRoleParams)

        Public Sub New()
            _variables.Columns.Add("Name", 110)
            _variables.Columns.Add("Type", 70)
            Dim layout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 3, .RowCount = 1}
            layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
            layout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 50))
            layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
            Dim left As New Panel With {.Dock = DockStyle.Fill}
            left.Controls.Add(_variables)
            left.Controls.Add(_variablesTitle)
            Dim middle As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .Padding = New Padding(0, 60, 0, 0)}
            middle.Controls.Add(_assign)
            middle.Controls.Add(_remove)
            Dim right As New Panel With {.Dock = DockStyle.Fill}
            right.Controls.Add(_roles)
            right.Controls.Add(_rolesTitle)
            layout.Controls.Add(left, 0, 0)
            layout.Controls.Add(middle, 1, 0)
            layout.Controls.Add(right, 2, 0)
            Controls.Add(layout)
            AddHandler _assign.Click, AddressOf AssignSelected
            AddHandler _remove.Click, AddressOf RemoveSelected
        End Sub

        Public Property ColumnsToAssignTitle As String
            Get
                Return _variablesTitle.Text
            End Get
            Set(ByVal value As String)
                _variablesTitle.Text = value
            End Set
        End Property

        Public Property ColumnRolesTitle As String
            Get
                Return _rolesTitle.Text
            End Get
            Set(ByVal value As String)
                _rolesTitle.Text = value
            End Set
        End Property

        Public Sub AddVariable(ByVal params As AddVariableParams)
            Dim item As New ListViewItem(params.Name)
            item.SubItems.Add(If(params.Type = VARTYPE.VARTYPE_NUMERIC, "Numeric", "Character"))
            _variables.Items.Add(item)
        End Sub

        Public Sub AddRole(ByVal params As AddRoleParams)
            _roleParams(params.Name) = params
            _roles.Nodes.Add(params.Name, params.Name)
        End Sub

        ''' <summary>Assigns as the assign button does; throws for an unknown role or variable.</summary>
        Public Sub AssignVariable(ByVal roleName As String, ByVal varName As String)
            If Not _roleParams.ContainsKey(roleName) Then Throw New ArgumentException("Unknown role: " & roleName)
            If Not _variables.Items.Cast(Of ListViewItem)().Any(Function(i) i.Text = varName) Then Throw New ArgumentException("Unknown variable: " & varName)
            Assign(roleName, varName)
        End Sub

        Public Function GetNumberOfAssignedVariables(ByVal roleName As String) As Integer
            Return _roles.Nodes(roleName).Nodes.Count
        End Function

        ' A role takes at most MaxNumVars variables and, when Unique, each variable once.
        Private Sub Assign(ByVal roleName As String, ByVal varName As String)
            Dim params = _roleParams(roleName)
            Dim role = _roles.Nodes(roleName)
            If role.Nodes.Count >= params.MaxNumVars Then Return
            If params.Unique AndAlso role.Nodes.ContainsKey(varName) Then Return
            role.Nodes.Add(varName, varName)
            role.Expand()
            RaiseEvent VariableAssigned(Me, New VariableAssignedEventArgs(roleName, varName))
        End Sub

        Private Sub AssignSelected(ByVal sender As Object, ByVal e As EventArgs)
            Dim role = _roles.SelectedNode
            If role IsNot Nothing AndAlso role.Parent IsNot Nothing Then role = role.Parent
            If role Is Nothing AndAlso _roles.Nodes.Count = 1 Then role = _roles.Nodes(0)
            If role Is Nothing OrElse _variables.SelectedItems.Count = 0 Then Return
            Assign(role.Name, _variables.SelectedItems(0).Text)
        End Sub

        Private Sub RemoveSelected(ByVal sender As Object, ByVal e As EventArgs)
            Dim assigned = _roles.SelectedNode
            If assigned Is Nothing OrElse assigned.Parent Is Nothing Then Return
            Dim roleName = assigned.Parent.Name
            assigned.Remove()
            RaiseEvent VariableDeassigned(Me, New VariableDeassignedEventArgs(roleName, assigned.Name))
        End Sub

    End Class

End Namespace
