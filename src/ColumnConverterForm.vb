' Runs a dialog where the user picks one column of the host's active data and describes how to
' convert it: input type and format, a new column name, output type and format, and a length. Load
' lists every column and adds a role that holds exactly one of them. It then puts the saved
' choices from the task model back into the boxes and reassigns the saved column if the data still
' has it. UpdateControls is the single place that decides whether OK can be pressed. OnClosed
' adjusts the stored length once the dialog is accepted. Consumer and TaskModel must both be set
' before the form loads, since Load reads both.
Imports SAS.Shared.AddIns
Imports SAS.Tasks.Toolkit
Imports SAS.Tasks.Toolkit.Controls
Imports SAS.EG.Controls


''' <summary>
''' Each change handler writes the new choice to _taskModel and rebuilds the lists that depend on
''' it. The chain runs input type, input format, output type, output format, length, and a change
''' upstream clears what lies below. A handler that changes other controls recomputes whether OK
''' is enabled after them; the others recompute it first.
''' </summary>
Public Class ColumnConverterForm

    ' The ISASTaskConsumer interface.
    Dim _consumer As ISASTaskConsumer
    ' The task model.
    Dim _taskModel As ColumnConverterSettings

    ''' <summary>
    ''' This role name is used in three places: the role created in Load, the count check in
    ''' UpdateControls, and the filter in the assign and deassign handlers. All three read this one
    ''' field, so changing the name here keeps them matched.
    ''' </summary>
    Dim column_to_convert_Role As String = "Column to convert"

    Public Settings As ColumnConverterSettings
    ''' <summary>
    ''' Stores the argument in the public Settings field only and leaves _taskModel unset. TaskModel
    ''' and Consumer must be assigned separately before the form is shown, because Load dereferences
    ''' both without a guard.
    ''' </summary>
    Public Sub New(ByVal settings As ColumnConverterSettings)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.Settings = settings
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Runs for both OK and Cancel, but only an OK result touches the model. Otherwise the model is
    ''' left as the handlers wrote it while the dialog was open.
    ''' </summary>
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            ' A later choice may have cleared the length box; the length it showed no longer holds.
            If cbColumnLength.Text = "" Then _taskModel.ColumnLength = ""
        End If
        ' The base call raises the Closed event, so the model is adjusted before any Closed
        ' listener reads it.
        MyBase.OnClosed(e)
    End Sub

    ''' <summary>
    ''' The ISASTaskConsumer interface of the host.
    ''' </summary>
    Public WriteOnly Property Consumer() As ISASTaskConsumer
        Set(ByVal Value As ISASTaskConsumer)
            ' Only Load reads this, to reach the active data. Setting it after Load has run does
            ' not rebuild the column list.
            _consumer = Value
        End Set
    End Property

    ''' <summary>
    ''' Get/Set the task model.
    ''' </summary>
    Public Property TaskModel() As ColumnConverterSettings
        Set(ByVal Value As ColumnConverterSettings)
            ' The form keeps this same object and its handlers write into it on every selection,
            ' not only when OK is pressed. After Cancel the object can therefore already hold
            ' changed values.
            _taskModel = Value
        End Set
        Get
            Return _taskModel
        End Get

    End Property


    ''' <summary>
    ''' Order matters here. The accessor is opened before any column is read and stays open until
    ''' the saved column has been looked up. The role must also exist before AssignVariable can
    ''' target it.
    ''' </summary>
    Private Sub ColumnConverterForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        varSelector.ColumnsToAssignTitle = "Variables to assign:"
        varSelector.ColumnRolesTitle = "Task role:"

        ' References to objects that represent the active data and the data columns
        Dim activeColumn As ISASTaskDataColumn
        Dim activeData As ISASTaskData
        ' Requires Consumer to have been set; nothing here catches a failure of this call.
        activeData = _consumer.ActiveData

        activeData.Accessor.Open()
        'Add all column as selected variables
        For i As Integer = 0 To activeData.Accessor.ColumnCount - 1
            ' Every column is offered, with no filter on type. For a data set with five columns,
            ' indices 0 to 4 are read.
            activeColumn = activeData.Accessor.ColumnInfoByIndex(i)
            Me.varSelector.AddVariable(GetVarParms(activeColumn))
        Next i

        ' Create the role to pass to the Add Role Method
        Dim cparams As New SASVariableSelector.AddRoleParams()

        cparams.Name = column_to_convert_Role
        cparams.Type = SASVariableSelector.ROLETYPE.ROLE_CLASS
        ' A minimum and maximum of 1 make this a single-column role, which matches the check in
        ' UpdateControls that exactly one variable is assigned.
        cparams.MinNumVars = 1
        cparams.MaxNumVars = 1
        cparams.Unique = True

        ' Add the role to the SASVariableSelector control. 
        varSelector.AddRole(cparams)


        'update the variables name
        cbInputType.Text = _taskModel.InputType
        ' Boxes are restored in chain order, input type first. If setting a box's text raises its
        ' change handler, that handler clears the boxes after it, and the following lines then put
        ' their saved text back.
        cbInputFormat.Text = _taskModel.InputFormat
        tbNewColumnName.Text = _taskModel.NewColumnName
        cbOutputType.Text = _taskModel.OutputType
        cbOutputFormat.Text = _taskModel.OutputFormat
        ' Load adds no items to these boxes; their lists come only from the change handlers.
        cbColumnLength.Text = _taskModel.ColumnLength

        ' An empty saved name means no column was chosen. Nothing is assigned, and UpdateControls
        ' below then leaves OK disabled.
        If _taskModel.ColumnToConvert <> "" Then
            ' Any error while looking up or assigning the saved column is swallowed. A column the
            ' data no longer has just leaves the role empty and does not stop the dialog.
            Try

                ' Get the information about the column by using the column name passed to the SASTaskSettings object
                activeColumn = activeData.Accessor.ColumnInfoByName(_taskModel.ColumnToConvert)
                ' A lookup that returns Nothing also leaves the role empty. AssignVariable is
                ' given the saved name, not the found column object.
                If Not activeColumn Is Nothing Then
                    'Add the column to the role
                    varSelector.AssignVariable(column_to_convert_Role, _taskModel.ColumnToConvert)
                End If
            Catch ex As Exception
            End Try
        End If
        ' Closed only now, since the saved column is looked up in the open data.
        activeData.Accessor.Close()

        ' Runs after the restore so that the OK button reflects the restored values, including the
        ' assigned column.
        UpdateControls()

    End Sub

    ''' <summary>
    ''' Copies name, label, formats and length into selector parameters. Only the Numeric group is
    ''' mapped to numeric; every other group is passed as character.
    ''' </summary>
    Private Function GetVarParms(ByVal colInfo As ISASTaskDataColumn) As SAS.EG.Controls.SASVariableSelector.AddVariableParams
        Dim params As New SAS.EG.Controls.SASVariableSelector.AddVariableParams()
        params.Name = colInfo.Name
        params.Label = colInfo.Label
        params.Format = colInfo.Format
        params.Informat = colInfo.Informat

        params.MaxLength = colInfo.Length
        If colInfo.Group = VariableGroup.Numeric Then
            params.Type = SAS.EG.Controls.VARTYPE.VARTYPE_NUMERIC
        Else
            params.Type = SAS.EG.Controls.VARTYPE.VARTYPE_CHARACTER
        End If
        Return params
    End Function

    ''' <summary>
    ''' Decides the OK button from the current control text, not from the model. OK needs exactly
    ''' one assigned column and five non-empty fields, and for Character output also a length. For
    ''' example, Character output with length 8 enables OK, while the same with an empty length
    ''' disables it. Numeric or date output ignores the length box. Any exception while reading the
    ''' controls leaves OK disabled.
    ''' </summary>
    Private Sub UpdateControls()
        Try

            'input type, input format, new column name, output type, and output format are required; output length is required when output type is 'character'
            If Me.varSelector.GetNumberOfAssignedVariables(column_to_convert_Role) = 1 _
               And cbInputType.Text <> "" _
                And cbInputFormat.Text <> "" _
                And tbNewColumnName.Text <> "" _
                And cbOutputType.Text <> "" _
                And cbOutputFormat.Text <> "" _
            Then
                ' OK is enabled first and then withdrawn only for Character output without a
                ' length.
                btnOK.Enabled = True
                If cbOutputType.Text = "Character" And cbColumnLength.Text = "" Then
                    btnOK.Enabled = False
                Else
                    Return
                End If
            Else
                btnOK.Enabled = False
            End If
        Catch ex As Exception
            btnOK.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' The column name is taken from the event and replaces any earlier choice, since the role
    ''' holds one column.
    ''' </summary>
    Private Sub varSelector_VariableAssigned(ByVal sender As Object, ByVal ea As SAS.EG.Controls.VariableAssignedEventArgs) Handles varSelector.VariableAssigned
        UpdateControls()
        If ea.RoleName = column_to_convert_Role Then
            _taskModel.ColumnToConvert = ea.VarName
        End If
    End Sub

    ''' <summary>
    ''' Setting the name to empty matters to Load, because an empty ColumnToConvert makes the next
    ''' opening skip the reassignment.
    ''' </summary>
    Private Sub varSelector_VariableDeassigned(ByVal sender As Object, ByVal ea As SAS.EG.Controls.VariableDeassignedEventArgs) Handles varSelector.VariableDeassigned
        UpdateControls()
        If ea.RoleName = column_to_convert_Role Then
            _taskModel.ColumnToConvert = ""
        End If
    End Sub

    ''' <summary>
    ''' Resets the input format box and rebuilds its list for the chosen input type. It then gives
    ''' the output type list a provisional set, which the input format handler clears and refills as
    ''' soon as a format is picked. Input type text other than the four known values leaves both
    ''' lists unchanged.
    ''' </summary>
    Private Sub cbinputType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbInputType.SelectedIndexChanged
        ' SelectedItem rather than Text is stored, so the model gets the list item itself, and
        ' with no selection it gets Nothing.
        _taskModel.InputType = cbInputType.SelectedItem
        'if the input type is character, update the other relevant form components 
        If cbInputType.Text = "Character" Then
            ' The text is cleared first so that a format missing from the new list does not stay
            ' shown.
            cbInputFormat.Text = ""
            cbInputFormat.Items.Clear()
            ' Character input accepts plain digit strings and date patterns, with and without time
            ' parts. In the input format handler, the patterns with time parts lead to SAS Date
            ' Time output only.
            cbInputFormat.Items.Add("123...excludes leading 0's")
            cbInputFormat.Items.Add("012...includes leading 0's")
            cbInputFormat.Items.Add("DDMMYY")
            cbInputFormat.Items.Add("DDMMYYYY")
            cbInputFormat.Items.Add("DDMMYY:HH:MM")
            cbInputFormat.Items.Add("DDMMYYYY:HH:MM")
            cbInputFormat.Items.Add("DDMMYY:HH:MM:SS")
            cbInputFormat.Items.Add("DDMMYYYY:HH:MM:SS")
            cbInputFormat.Items.Add("DDMONYY")
            cbInputFormat.Items.Add("DDMONYYYY")
            cbInputFormat.Items.Add("DDMONYY:HH:MM")
            cbInputFormat.Items.Add("DDMONYYYY:HH:MM")
            cbInputFormat.Items.Add("DDMONYY:HH:MM:SS")
            cbInputFormat.Items.Add("DDMONYYYY:HH:MM:SS")
            cbInputFormat.Items.Add("DDYYMM")
            cbInputFormat.Items.Add("DDYYYYMM")
            cbInputFormat.Items.Add("DDYYMM:HH:MM")
            cbInputFormat.Items.Add("DDYYYYMM:HH:MM")
            cbInputFormat.Items.Add("DDYYMM:HH:MM:SS")
            cbInputFormat.Items.Add("DDYYYYMM:HH:MM:SS")
            cbInputFormat.Items.Add("MMDDYY")
            cbInputFormat.Items.Add("MMDDYYYY")
            cbInputFormat.Items.Add("MMDDYY:HH:MM")
            cbInputFormat.Items.Add("MMDDYYYY:HH:MM")
            cbInputFormat.Items.Add("MMDDYY:HH:MM:SS")
            cbInputFormat.Items.Add("MMDDYYYY:HH:MM:SS")
            cbInputFormat.Items.Add("MMYYDD")
            cbInputFormat.Items.Add("MMYYYYDD")
            cbInputFormat.Items.Add("MMYYDD:HH:MM")
            cbInputFormat.Items.Add("MMYYYYDD:HH:MM")
            cbInputFormat.Items.Add("MMYYDD:HH:MM:SS")
            cbInputFormat.Items.Add("MMYYYYDD:HH:MM:SS")
            cbInputFormat.Items.Add("YYDDMM")
            cbInputFormat.Items.Add("YYYYDDMM")
            cbInputFormat.Items.Add("YYDDMM:HH:MM")
            cbInputFormat.Items.Add("YYYYDDMM:HH:MM")
            cbInputFormat.Items.Add("YYDDMM:HH:MM:SS")
            cbInputFormat.Items.Add("YYYYDDMM:HH:MM:SS")
            cbInputFormat.Items.Add("YYMMDD")
            cbInputFormat.Items.Add("YYYYMMDD")
            cbInputFormat.Items.Add("YYMMDD:HH:MM")
            cbInputFormat.Items.Add("YYYYMMDD:HH:MM")
            cbInputFormat.Items.Add("YYMMDD:HH:MM:SS")
            cbInputFormat.Items.Add("YYYYMMDD:HH:MM:SS")

            ' This is a provisional list; the input format handler replaces it once a format is
            ' picked.
            cbOutputType.Text = ""
            cbOutputType.Items.Clear()

            cbOutputType.Items.Add("Numeric")
            cbOutputType.Items.Add("SAS Date")
            cbOutputType.Items.Add("SAS Date Time")
        End If

        'if the input type is SAS date, update the other relevant form components
        If cbInputType.Text = "SAS Date" Then
            cbInputFormat.Text = ""
            cbInputFormat.Items.Clear()

            ' SAS Date input offers the unformatted value and date patterns without time parts.
            ' Every one of these patterns is in the date-only list of the input format handler, so
            ' each offers SAS Date and SAS Date Time output.
            cbInputFormat.Items.Add("Unformatted SAS Date")
            cbInputFormat.Items.Add("DDMMYY")
            cbInputFormat.Items.Add("DDMMYYYY")
            cbInputFormat.Items.Add("DDMONYY")
            cbInputFormat.Items.Add("DDMONYYYY")
            cbInputFormat.Items.Add("DDYYMM")
            cbInputFormat.Items.Add("DDYYYYMM")
            cbInputFormat.Items.Add("MMDDYY")
            cbInputFormat.Items.Add("MMDDYYYY")
            cbInputFormat.Items.Add("MONYY")
            cbInputFormat.Items.Add("MONYYYY")
            cbInputFormat.Items.Add("MMYYDD")
            cbInputFormat.Items.Add("MMYYYYDD")
            cbInputFormat.Items.Add("YYDDD")
            cbInputFormat.Items.Add("YYYYDDD")
            cbInputFormat.Items.Add("YYDDMM")
            cbInputFormat.Items.Add("YYYYDDMM")
            cbInputFormat.Items.Add("YYMM")
            cbInputFormat.Items.Add("YYYYMM")
            cbInputFormat.Items.Add("YYMMDD")
            cbInputFormat.Items.Add("YYYYMMDD")
            cbOutputType.Text = ""
            cbOutputType.Items.Clear()

            cbOutputType.Items.Add("SAS Date")
            cbOutputType.Items.Add("SAS Date Time")
        End If

        'if the input type is SAS date time, update the other relevant form components
        If cbInputType.Text = "SAS Date Time" Then
            cbInputFormat.Text = ""
            cbInputFormat.Items.Clear()

            ' SAS Date Time input offers only patterns with a time part. None of them is in the
            ' date-only list, so each yields SAS Date Time alone, while the unformatted entry
            ' yields SAS Date or SAS Date Time.
            cbInputFormat.Items.Add("Unformatted SAS Date Time")
            cbInputFormat.Items.Add("DDMMYY:HH:MM")
            cbInputFormat.Items.Add("DDMMYYYY:HH:MM")
            cbInputFormat.Items.Add("DDMMYY:HH:MM:SS")
            cbInputFormat.Items.Add("DDMMYYYY:HH:MM:SS")
            cbInputFormat.Items.Add("DDMONYY:HH:MM")
            cbInputFormat.Items.Add("DDMONYYYY:HH:MM")
            cbInputFormat.Items.Add("DDMONYY:HH:MM:SS")
            cbInputFormat.Items.Add("DDMONYYYY:HH:MM:SS")
            cbInputFormat.Items.Add("DDYYMM:HH:MM")
            cbInputFormat.Items.Add("DDYYYYMM:HH:MM")
            cbInputFormat.Items.Add("DDYYMM:HH:MM:SS")
            cbInputFormat.Items.Add("DDYYYYMM:HH:MM:SS")
            cbInputFormat.Items.Add("MMDDYY:HH:MM")
            cbInputFormat.Items.Add("MMDDYYYY:HH:MM")
            cbInputFormat.Items.Add("MMDDYY:HH:MM:SS")
            cbInputFormat.Items.Add("MMDDYYYY:HH:MM:SS")
            cbInputFormat.Items.Add("MMYYDD:HH:MM")
            cbInputFormat.Items.Add("MMYYYYDD:HH:MM")
            cbInputFormat.Items.Add("MMYYDD:HH:MM:SS")
            cbInputFormat.Items.Add("MMYYYYDD:HH:MM:SS")
            cbInputFormat.Items.Add("YYDDMM:HH:MM")
            cbInputFormat.Items.Add("YYYYDDMM:HH:MM")
            cbInputFormat.Items.Add("YYDDMM:HH:MM:SS")
            cbInputFormat.Items.Add("YYYYDDMM:HH:MM:SS")
            cbInputFormat.Items.Add("YYMMDD:HH:MM")
            cbInputFormat.Items.Add("YYYYMMDD:HH:MM")
            cbInputFormat.Items.Add("YYMMDD:HH:MM:SS")
            cbInputFormat.Items.Add("YYYYMMDD:HH:MM:SS")


            cbOutputType.Text = ""
            cbOutputType.Items.Clear()

            cbOutputType.Items.Add("SAS Date")
            cbOutputType.Items.Add("SAS Date Time")
        End If

        'if the input type is numeric, update the other relevant form components
        If cbInputType.Text = "Numeric" Then
            cbInputFormat.Text = ""
            cbInputFormat.Items.Clear()
            ' Numeric input is the only list that mixes the digit patterns, both unformatted
            ' values and date-only patterns. It has no patterns with time parts.
            cbInputFormat.Items.Add("123...excludes leading 0's")
            cbInputFormat.Items.Add("012...includes leading 0's")
            cbInputFormat.Items.Add("Unformatted SAS Date")
            cbInputFormat.Items.Add("Unformatted SAS Date Time")
            cbInputFormat.Items.Add("DDMMYY")
            cbInputFormat.Items.Add("DDMMYYYY")
            cbInputFormat.Items.Add("DDMONYY")
            cbInputFormat.Items.Add("DDMONYYYY")
            cbInputFormat.Items.Add("DDYYMM")
            cbInputFormat.Items.Add("DDYYYYMM")
            cbInputFormat.Items.Add("MMDDYY")
            cbInputFormat.Items.Add("MMDDYYYY")
            cbInputFormat.Items.Add("MONYY")
            cbInputFormat.Items.Add("MONYYYY")
            cbInputFormat.Items.Add("MMYYDD")
            cbInputFormat.Items.Add("MMYYYYDD")
            cbInputFormat.Items.Add("YYDDD")
            cbInputFormat.Items.Add("YYYYDDD")
            cbInputFormat.Items.Add("YYDDMM")
            cbInputFormat.Items.Add("YYYYDDMM")
            cbInputFormat.Items.Add("YYMM")
            cbInputFormat.Items.Add("YYYYMM")
            cbInputFormat.Items.Add("YYMMDD")
            cbInputFormat.Items.Add("YYYYMMDD")


            cbOutputType.Text = ""
            cbOutputType.Items.Clear()

            If cbInputFormat.Text = "123...excludes leading 0's" Or cbInputFormat.Text = "012...includes leading 0's" Then
                cbOutputType.Items.Add("Character")
            Else
                cbOutputType.Items.Add("SAS Date")
                cbOutputType.Items.Add("SAS Date Time")
            End If
        End If
        ' For any of the four known input types, the input format and output type were just
        ' cleared, so this leaves OK disabled.
        UpdateControls()
    End Sub


    ''' <summary>
    ''' Clears both output boxes, then offers output types by input type and format, and output
    ''' formats too for the digit patterns. The branches are tested in order and the first match
    ''' wins. Character with "123..." offers Numeric only, "012..." with any input type offers
    ''' Character and Numeric, and Numeric with "123..." offers Character and Numeric. Any format
    ''' added here is replaced when an output type is picked, because that handler clears and
    ''' refills the format list for each type offered.
    ''' </summary>
    Private Sub cbinputFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbInputFormat.SelectedIndexChanged
        ' The model's output type and format are not reset here. OK needs both boxes filled again,
        ' so a new pick rewrites them before the dialog can be accepted.
        _taskModel.InputFormat = cbInputFormat.SelectedItem
        cbOutputType.Text = ""
        cbOutputType.Items.Clear()

        cbOutputFormat.Text = ""
        cbOutputFormat.Items.Clear()

        'if the input format is 123...excludes leading 0's, update the other relevant form components
        If cbInputFormat.Text = "123...excludes leading 0's" And cbInputType.Text = "Character" Then
            cbOutputType.Items.Add("Numeric")
            cbOutputFormat.Items.Add("123...excludes leading 0's")
        Else
            'if the input format is 012...includes leading 0's, update the other relevant form components
            If cbInputFormat.Text = "012...includes leading 0's" Then
                ' This branch does not look at the input type, so "012..." matches for Character
                ' and Numeric input alike.
                cbOutputType.Items.Add("Character")
                cbOutputType.Items.Add("Numeric")
                cbOutputFormat.Items.Add("123...excludes leading 0's")
                cbOutputFormat.Items.Add("012...includes leading 0's")
                cbOutputFormat.Items.Add("012-34-5678...represents an SSN")
            Else
                'if the input format is 123...excludes leading 0's, update the other relevant form components
                If cbInputType.Text = "Numeric" And cbInputFormat.Text = "123...excludes leading 0's" Then
                    cbOutputType.Items.Add("Character")
                    cbOutputType.Items.Add("Numeric")
                Else
                    'if the input format is unformatted sas date, update the other relevant form components
                    If cbInputFormat.Text = "Unformatted SAS Date" Then
                        cbOutputType.Items.Add("SAS Date")
                    Else
                        'if the input format is unformatted sas date time, update the other relevant form components
                        If cbInputFormat.Text = "Unformatted SAS Date Time" Then
                            cbOutputType.Items.Add("SAS Date")
                            cbOutputType.Items.Add("SAS Date Time")
                        Else
                            ' Only Character, Numeric or SAS Date input with one of these date-only
                            ' patterns yields SAS Date, and SAS Date input may also become SAS Date
                            ' Time. Every other combination that reaches here offers SAS Date Time
                            ' alone. For example, Numeric with "YYMM" offers SAS Date, and
                            ' Character with "DDMMYY:HH:MM" offers SAS Date Time.
                            If (cbInputType.Text = "Character" Or cbInputType.Text = "Numeric" Or cbInputType.Text = "SAS Date") _
                            And (cbInputFormat.Text = "DDMMYY" _
                             Or cbInputFormat.Text = "DDMMYYYY" _
                             Or cbInputFormat.Text = "DDMONYY" _
                             Or cbInputFormat.Text = "DDMONYYYY" _
                             Or cbInputFormat.Text = "DDYYMM" _
                             Or cbInputFormat.Text = "DDYYYYMM" _
                             Or cbInputFormat.Text = "MMDDYY" _
                             Or cbInputFormat.Text = "MMDDYYYY" _
                             Or cbInputFormat.Text = "MONYY" _
                             Or cbInputFormat.Text = "MONYYYY" _
                             Or cbInputFormat.Text = "MMYYDD" _
                             Or cbInputFormat.Text = "MMYYYYDD" _
                             Or cbInputFormat.Text = "YYDDD" _
                             Or cbInputFormat.Text = "YYYYDDD" _
                             Or cbInputFormat.Text = "YYDDMM" _
                             Or cbInputFormat.Text = "YYYYDDMM" _
                             Or cbInputFormat.Text = "YYMM" _
                             Or cbInputFormat.Text = "YYYYMM" _
                             Or cbInputFormat.Text = "YYMMDD" _
                             Or cbInputFormat.Text = "YYYYMMDD") Then
                                cbOutputType.Items.Add("SAS Date")
                                If cbInputType.Text = "SAS Date" Then cbOutputType.Items.Add("SAS Date Time")
                            Else
                                cbOutputType.Items.Add("SAS Date Time")
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' OK stays disabled after this handler, since it just cleared the output type and format
        ' that UpdateControls requires.
        UpdateControls()
    End Sub

    ''' <summary>
    ''' UpdateControls only checks that the text is non-empty, so a name of a single space enables
    ''' OK.
    ''' </summary>
    Private Sub tbNewColumnName_Text(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbNewColumnName.TextChanged
        UpdateControls()
        _taskModel.NewColumnName = tbNewColumnName.Text
    End Sub

    ''' <summary>
    ''' Rebuilds the output format list for the chosen type and sets whether a length can be
    ''' entered: enabled for Character and Numeric, disabled for the two date types. The length box
    ''' is emptied for each of these types, so a Character pick leaves OK disabled until a length is
    ''' chosen.
    ''' </summary>
    Private Sub cbOutputType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOutputType.SelectedIndexChanged
        _taskModel.OutputType = cbOutputType.SelectedItem

        'if the output type is character, update the other relevant form components
        If cbOutputType.Text = "Character" Then
            cbOutputFormat.Text = ""
            cbOutputFormat.Items.Clear()

            cbColumnLength.Text = ""
            cbColumnLength.Enabled = True

            ' With "123..." input the SSN pattern is left out, and any other input format also
            ' gets it. The two tests are complementary, so exactly one of them adds items.
            If cbInputFormat.Text = "123...excludes leading 0's" Then
                cbOutputFormat.Items.Add("123...excludes leading 0's")
                cbOutputFormat.Items.Add("012...includes leading 0's")
            End If

            If cbInputFormat.Text <> "123...excludes leading 0's" Then
                cbOutputFormat.Items.Add("123...excludes leading 0's")
                cbOutputFormat.Items.Add("012...includes leading 0's")
                cbOutputFormat.Items.Add("012-34-5678...represents an SSN")
            End If


        End If

        'if the output type is numeric, update the other relevant form components
        If cbOutputType.Text = "Numeric" Then
            cbOutputFormat.Text = ""
            cbOutputFormat.Items.Clear()

            cbColumnLength.Text = ""
            cbColumnLength.Enabled = True

            ' Numeric output gets no SSN pattern. Its length box is enabled, but UpdateControls
            ' does not require a length for Numeric.
            cbOutputFormat.Items.Add("123...excludes leading 0's")
            cbOutputFormat.Items.Add("012...includes leading 0's")

        End If

        'if the output type is SAS date, update the other relevant form components
        If cbOutputType.Text = "SAS Date" Then
            cbOutputFormat.Text = ""
            cbOutputFormat.Items.Clear()

            ' Date output needs no length. The box is emptied and locked, and UpdateControls only
            ' asks for a length with Character output.
            cbColumnLength.Text = ""
            cbColumnLength.Enabled = False


            cbOutputFormat.Items.Add("DD")
            cbOutputFormat.Items.Add("DDD")
            cbOutputFormat.Items.Add("DDMON")
            cbOutputFormat.Items.Add("DDMONYY")
            cbOutputFormat.Items.Add("DDMONYYYY")
            cbOutputFormat.Items.Add("DD-MON-YYYY")
            cbOutputFormat.Items.Add("DD MM YY")
            cbOutputFormat.Items.Add("DD MM YYYY")
            cbOutputFormat.Items.Add("DD:MM:YY")
            cbOutputFormat.Items.Add("DD:MM:YYYY")
            cbOutputFormat.Items.Add("DD-MM-YY")
            cbOutputFormat.Items.Add("DD-MM-YYYY")
            cbOutputFormat.Items.Add("DDMMYY")
            cbOutputFormat.Items.Add("DDMMYYYY")
            cbOutputFormat.Items.Add("DD.MM.YY")
            cbOutputFormat.Items.Add("DD.MM.YYYY")
            cbOutputFormat.Items.Add("DD/MM/YY")
            cbOutputFormat.Items.Add("DD/MM/YYYY")
            cbOutputFormat.Items.Add("MON")
            cbOutputFormat.Items.Add("MONTH")
            cbOutputFormat.Items.Add("MM YY")
            cbOutputFormat.Items.Add("MM YYYY")
            cbOutputFormat.Items.Add("MM:YY")
            cbOutputFormat.Items.Add("MM:YYYY")
            cbOutputFormat.Items.Add("MM-YY")
            cbOutputFormat.Items.Add("MM-YYYY")
            cbOutputFormat.Items.Add("MMYY")
            cbOutputFormat.Items.Add("MMYYYY")
            cbOutputFormat.Items.Add("MM.YY")
            cbOutputFormat.Items.Add("MM.YYYY")
            cbOutputFormat.Items.Add("MM/YY")
            cbOutputFormat.Items.Add("MM/YYYY")
            cbOutputFormat.Items.Add("MM DD YY")
            cbOutputFormat.Items.Add("MM DD YYYY")
            cbOutputFormat.Items.Add("MM:DD:YY")
            cbOutputFormat.Items.Add("MM:DD:YYYY")
            cbOutputFormat.Items.Add("MM-DD-YY")
            cbOutputFormat.Items.Add("MM-DD-YYYY")
            cbOutputFormat.Items.Add("MMDDYY")
            cbOutputFormat.Items.Add("MMDDYYYY")
            cbOutputFormat.Items.Add("MM.DD.YY")
            cbOutputFormat.Items.Add("MM.DD.YYYY")
            cbOutputFormat.Items.Add("MM/DD/YY")
            cbOutputFormat.Items.Add("MM/DD/YYYY")
            cbOutputFormat.Items.Add("YYDDD")
            cbOutputFormat.Items.Add("YYYYDDD")
            cbOutputFormat.Items.Add("YY MM DD")
            cbOutputFormat.Items.Add("YYYY MM DD")
            cbOutputFormat.Items.Add("YY:MM:DD")
            cbOutputFormat.Items.Add("YYYY:MM:DD")
            cbOutputFormat.Items.Add("YY-MM-DD")
            cbOutputFormat.Items.Add("YYYY-MM-DD")
            cbOutputFormat.Items.Add("YYMMDD")
            cbOutputFormat.Items.Add("YYYYMMDD")
            cbOutputFormat.Items.Add("YY.MM.DD")
            cbOutputFormat.Items.Add("YYYY.MM.DD")
            cbOutputFormat.Items.Add("YY/MM/DD")
            cbOutputFormat.Items.Add("YYYY/MM/DD")
        End If

        'if the output type is SAS date time, update the other relevant form components
        If cbOutputType.Text = "SAS Date Time" Then
            cbOutputFormat.Text = ""
            cbOutputFormat.Items.Clear()

            ' The length box is handled the same way as for SAS Date.
            cbColumnLength.Text = ""
            cbColumnLength.Enabled = False


            cbOutputFormat.Items.Add("DDMONYY:HH:MM")
            cbOutputFormat.Items.Add("DDMONYY:HH:MM:SS")
            cbOutputFormat.Items.Add("DDMONYYYY:HH:MM:SS")
            cbOutputFormat.Items.Add("DDMONYY:HH AM/PM")
            cbOutputFormat.Items.Add("DDMONYY:HH:MM AM/PM")
            cbOutputFormat.Items.Add("DDMONYY:HH:MM:SS AM/PM")
            cbOutputFormat.Items.Add("DDMONYYYY:HH:MM:SS AM/PM")
            cbOutputFormat.Items.Add("MM/DD/YY HH:MM AM/PM")
            cbOutputFormat.Items.Add("MM/DD/YYYY HH:MM AM/PM")


        End If
        ' Runs last, after the output format was cleared, so OK is disabled until a format is
        ' picked.
        UpdateControls()
    End Sub

    ''' <summary>
    ''' Stores the chosen format. For the SSN pattern it also fills the length itself, which meets
    ''' the Character rule in UpdateControls without a separate pick.
    ''' </summary>
    Private Sub cbOutputFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOutputFormat.SelectedIndexChanged
        _taskModel.OutputFormat = cbOutputFormat.SelectedItem

        'if the output format is 012-34-5678...represents an SSN, populate the other relevant form component column length with 11
        If cbOutputFormat.Text = "012-34-5678...represents an SSN" Then
            ' 11 is the length of the pattern 012-34-5678: nine digits plus two hyphens.
            cbColumnLength.Text = "11"
        End If

        UpdateControls()
    End Sub

    ''' <summary>
    ''' Checks OK first, then stores the selected item. The model gets the list item rather than the
    ''' box text, and Nothing when no item is selected.
    ''' </summary>
    Private Sub cbColumnLength_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbColumnLength.SelectedIndexChanged
        UpdateControls()
        _taskModel.ColumnLength = cbColumnLength.SelectedItem

    End Sub
End Class
