<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' These tests open real forms on the test thread and use the shared Application.OpenForms, which
''' is why test parallelisation is turned off for the assembly.
''' </summary>
Public Class ProgramTests

    ''' <summary>
    ''' Runs pAction on each tick of a WinForms timer, for the top open form, while pRun shows
    ''' forms and waits on them; a click that opens a modal form is posted so the timer keeps
    ''' ticking inside it.
    ''' </summary>
    Private Shared Sub WhileRunning(ByVal pAction As Action(Of Form), ByVal pRun As Action)
        ' A WinForms Timer ticks only while this thread pumps messages, which the ShowDialog or
        ' Application.Run inside pRun provides.
        Dim objTimer As New Timer With {.Interval = 200}
        ' The last entry in OpenForms is the form opened most recently, so a modal dialog is acted
        ' on rather than its owner.
        AddHandler objTimer.Tick, Sub() If Application.OpenForms.Count > 0 Then pAction(Application.OpenForms(Application.OpenForms.Count - 1))
        objTimer.Start()
        Try
            pRun()
        Finally
            ' The timer is stopped in Finally, so a failing pRun cannot leave it firing into later
            ' tests.
            objTimer.Stop()
        End Try
    End Sub

    Private Shared Sub Click(ByVal pButton As Control)
        ' The cast is made when the delegate is built, so a control that is not a Button throws
        ' here, at the call.
        pButton.BeginInvoke(New MethodInvoker(AddressOf CType(pButton, Button).PerformClick))
    End Sub

    <Fact>
    Public Sub StartShowsMainMenuWhoseAboutButtonOpensAndClosesTheAboutBox()
        Dim objSeen As New List(Of String)
        ' Traced: the first tick sees MainMenu and clicks About. The next tick sees frmAbout and
        ' clicks Close. The tick after that sees MainMenu again as the third entry and closes it,
        ' which ends the program.
        WhileRunning(Sub(pTop)
                         objSeen.Add(pTop.Name)
                         If pTop.Name = "frmAbout" Then
                             Click(pTop.Controls("cmdClose"))
                         ElseIf objSeen.Count = 1 Then
                             Click(pTop.Controls("cmdAbout"))
                         Else
                             pTop.Close()
                         End If
                     End Sub,
                     Sub() GetType(clsCommon).Assembly.EntryPoint.Invoke(Nothing, {New String() {}}))
        Assert.Equal({"MainMenu", "frmAbout", "MainMenu"}, objSeen)
        Assert.Equal(0, Application.OpenForms.Count)
    End Sub

    <Fact>
    Public Sub FormatGridStylesColumnsByPositionAndLeavesAnUnboundGridAlone()
        Dim objTable As New DataTable
        ' Format_Grid styles columns by position, so the names here only label them.
        For Each sName As String In {"TableName", "Backup", "ScriptSQL", "Where", "Hidden", "Status"}
            objTable.Columns.Add(sName)
        Next
        Dim objGrid As New DataGridView With {.BindingContext = New BindingContext, .DataSource = objTable}
        clsCommon.Format_Grid(objGrid)
        Assert.True(objGrid.Columns(0).ReadOnly)
        Assert.False(objGrid.Columns(2).Visible)
        Assert.False(objGrid.Columns(4).Visible)
        Assert.True(objGrid.Columns(5).ReadOnly)
        Assert.False(objGrid.AllowUserToAddRows Or objGrid.AllowUserToDeleteRows Or objGrid.AllowUserToResizeRows)

        objTable = New DataTable
        ' With three columns, index 2 is left visible and read-only, not hidden as it is in the
        ' six-column grid.
        objTable.Columns.AddRange({New DataColumn("TableName"), New DataColumn("Backup"), New DataColumn("Status")})
        objGrid = New DataGridView With {.BindingContext = New BindingContext, .DataSource = objTable}
        clsCommon.Format_Grid(objGrid)
        Assert.True(objGrid.Columns(2).Visible And objGrid.Columns(2).ReadOnly)

        ' This grid has no DataSource, and Format_Grid leaves it as it was.
        Dim objUnbound As New DataGridView
        objUnbound.Columns.Add("Name", "Name")
        clsCommon.Format_Grid(objUnbound)
        Assert.True(objUnbound.AllowUserToAddRows)
        Assert.False(objUnbound.Columns(0).ReadOnly)
    End Sub

    <Fact>
    Public Sub AskDialogsGiveEmptyOnCancelAndTheChosenBackupFile()
        ' Setting DialogResult to Cancel closes each dialog, and each Ask function then gives "".
        WhileRunning(Sub(pTop) pTop.DialogResult = DialogResult.Cancel,
                     Sub()
                         Assert.Equal("", clsCommon.AskDirectory())
                         Assert.Equal("", clsCommon.AskSaveAsFile())
                         Assert.Equal("", clsCommon.AskOpenFile())
                     End Sub)

        Dim sFolder As String = IO.Path.GetTempPath()
        Dim sChosen As String = ""
        WhileRunning(Sub(pTop)
                         ' The path is typed into the dialog's empty file-name box. Because
                         ' "nightly" has no extension, the result is expected to end in
                         ' clsCommon.FileExtension.
                         pTop.Controls.OfType(Of ComboBox).First(Function(pBox) pBox.Text = "").Text = IO.Path.Combine(sFolder, "nightly")
                         Click(pTop.Controls.OfType(Of Button).First(Function(pButton) pButton.Text = "Save"))
                     End Sub,
                     Sub() sChosen = clsCommon.AskSaveAsFile())
        Assert.Equal(IO.Path.Combine(sFolder, "nightly." & clsCommon.FileExtension), sChosen)
    End Sub

    <Fact>
    Public Sub ValidationControlsAreFoundByNameInAnyCaseAndRemovedFirstMatchFirst()
        Dim objServer As Object = New TextBox With {.Name = "txtServer"}
        Dim objTwin As Object = New TextBox With {.Name = "TXTSERVER"}
        Dim objUnknown As Object = New TextBox With {.Name = "txtUser"}
        Dim objControls As New ValidationControlCollection
        objControls.Add(objServer, "Server")
        objControls.Add(objTwin, "Twin", "Twin is required")

        ' When no message is given, the default is "Please enter " plus the display name.
        Assert.Equal("Please enter Server", objControls(0).ErrorMessage)
        ' Lookup goes by control name in any case, so TXTSERVER finds the first entry, txtServer.
        Assert.Same(objServer, objControls(objTwin).ControlObj)
        Assert.Equal(0, objControls.GetIndex("TxtServer"))
        Assert.Equal(-1, objControls.GetIndex("txtUser"))
        ' An unknown control gives an item whose ControlObj is Nothing, not an exception.
        Assert.Null(objControls(objUnknown).ControlObj)

        ' Remove also matches by name and takes the first match, so txtServer goes and Twin stays.
        objControls.Remove(objTwin)
        Assert.Equal(1, objControls.Count)
        Assert.Equal("Twin is required", objControls(0).ErrorMessage)
    End Sub

    <Fact>
    Public Sub GetTrueFalseAcceptsOnlyOneOrTrueInAnyCase()
        Assert.True(CommonFunctions.GetTrueFalse(1) And CommonFunctions.GetTrueFalse("tRUe"))
        ' Only 1 and "true" in any case count as true; "yes" and -1 do not.
        Assert.False(CommonFunctions.GetTrueFalse("yes") Or CommonFunctions.GetTrueFalse(-1))
    End Sub

End Class
