' Each test starts the main form in a new folder holding a "C:" folder, the drive that frmMain_Load
' changes to, and works it through its controls' events. The tests change the current folder and
' show forms, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets a new instance, so the constructor and Dispose wrap every test: a fresh folder
''' and a shown main form at the start, and the form closed at the end.
''' </summary>
Public Class FormTests
    Implements IDisposable

    Private ReadOnly form As frmMain

    Public Sub New()
        ' A random folder name under the temp path keeps one test's files out of the next test's
        ' tree.
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Path.Combine(folder, "C:"))
        ' This must come before the form is built, because the tree is rooted at the current
        ' folder. Files that tests later write by relative path, such as "cmds.csv", land in the
        ' folder the tree lists.
        Directory.SetCurrentDirectory(folder)
        form = New frmMain()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the form is closed; the temp folder and its files stay on disk.
        form.Close()
    End Sub

    ''' <summary>Raises a control's event through its protected On... method.</summary>
    Private Shared Sub Raise(ByVal control As Control, ByVal method As String, ByVal e As EventArgs)
        ' Finds the non-public instance method by name on the control's runtime type and calls it
        ' with e. The form's handlers then run as they would for real input.
        control.GetType().GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(control, {e})
    End Sub

    Private Sub OpenTcpip()
        form.optRes1.PerformClick()
        form.txtIPAddr.Text = "127.0.0.1"
        form.cmdLinki.PerformClick()
    End Sub

    Private Sub OpenGpib(ByVal address As String)
        form.optRes2.PerformClick()
        form.combDev.Text = address
        form.cmdLinki.PerformClick()
    End Sub

    Private Function ExpandRoot() As TreeNode
        ' Collapsing and expanding again rebuilds the root's children, so files written since the
        ' last expansion appear.
        Dim root As TreeNode = form.TreeView1.Nodes(0)
        root.Collapse()
        root.Expand()
        Return root
    End Function

    Private Sub ClickNode(ByVal node As TreeNode)
        ' Setting SelectedNode does not raise NodeMouseClick, so the click is raised separately:
        ' left button, one click, at point (0,0).
        form.TreeView1.SelectedNode = node
        Raise(form.TreeView1, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0))
    End Sub

    ''' <summary>Writes a table at a path such as "tables/cmds.csv", picks it in the tree and loads it.</summary>
    Private Sub LoadTable(ByVal name As String, ByVal ParamArray commands() As String)
        ' For the commands "VOLT 5" and "BOGUS" the file's lines are "2399,", "2,,0", "VOLT 5",
        ' "BOGUS". The walk then expands each folder along the path, and Single throws unless
        ' exactly one child has that text.
        File.WriteAllLines(name, {"2399,", commands.Length & ",,0"}.Concat(commands))
        Dim node As TreeNode = ExpandRoot()
        For Each part As String In name.Split("/"c)
            node.Expand()
            node = node.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = part)
        Next
        ClickNode(node)
        form.cmdLoadTable.PerformClick()
    End Sub

    ''' <summary>Runs an action, giving each message box it shows the answer.</summary>
    Private Shared Sub Answering(ByVal answer As DialogResult, ByVal action As Action)
        ' The timer ticks on the UI thread while the action's modal message loop runs. Each tick,
        ' every 100 ms, closes all open modal forms by setting their DialogResult. Disposing the
        ' timer stops it once the action returns.
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       ' ToArray takes a copy first, because closing a box changes
                                       ' Application.OpenForms during the loop.
                                       For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToArray()
                                           box.DialogResult = answer
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
    End Sub

    <Fact>
    Public Sub StartOpensResourceManagerAndRootsTreeAtCurrentFolder()
        Assert.False(form.txtError.Visible)
        Assert.Equal("Revised N13 07-01-2016", form.txtRev.Text)
        Assert.Equal({"*esr?", "*idn?", "*stb?"}, form.combCmd.Items.Cast(Of Object).Select(Function(i) i.ToString()))
        Assert.Equal(Directory.GetCurrentDirectory(), form.TreeView1.Nodes(0).Tag)
        Assert.EndsWith("C:", form.TreeView1.Nodes(0).Text)
    End Sub

    <Fact>
    Public Sub TreeListsFoldersAndFilesAndOnlyAFileEnablesLoad()
        Directory.CreateDirectory("tables")
        File.WriteAllText("cmds.csv", "")
        Dim nodes As TreeNode() = ExpandRoot().Nodes.Cast(Of TreeNode).ToArray()
        Assert.Equal({"tables", "cmds.csv"}, nodes.Select(Function(n) n.Text))
        Assert.Equal({Path.GetFullPath("tables"), Path.GetFullPath("cmds.csv")}, nodes.Select(Function(n) CStr(n.Tag)))
        Assert.Equal({"folder", ".csv"}, nodes.Select(Function(n) n.ImageKey))
        ClickNode(nodes(0))
        Assert.False(form.cmdLoadTable.Enabled)
        ClickNode(nodes(1))
        Assert.True(form.cmdLoadTable.Enabled)
    End Sub

    <Fact>
    Public Sub TcpipOpenReadsIdentityAndNeedsAResourceType()
        ' Linking with no resource option chosen is refused, and the error text says so.
        form.cmdLinki.PerformClick()
        Assert.Equal("*** Error: Resource Type not selected", form.txtError.Text)
        OpenTcpip()
        ' The result line is "Found " followed by the *IDN? reply. Its first three comma fields
        ' fill Company, ThisModel and SerNum.
        Assert.Equal("Found Test Instruments, 2399, 1001, 1.0", form.txtResults.Text)
        Assert.True(form.lbliLinked.Visible)
        Assert.Equal({"Test Instruments", "2399", "1001"}, {form.Company, form.ThisModel, form.SerNum})
    End Sub

    <Fact>
    Public Sub GpibOpenTakesPrimaryOrSecondaryAddressAndReportsBadOnes()
        ' No instrument answers at address 9, so the link indicator stays hidden.
        OpenGpib("9")
        Assert.Contains("Resource not found", form.txtError.Text)
        Assert.False(form.lbliLinked.Visible)
        OpenGpib("5")
        Assert.Equal("Found Test Instruments, 2399, 1002, 1.0", form.txtResults.Text)
        Assert.True(form.lbliLinked.Visible)
        ' "596" is taken as primary address 5 and secondary address 96, the GPIB0::5::96::INSTR
        ' resource.
        OpenGpib("596")
        Assert.Equal("Found Test Instruments, 2400, 1003, 1.0", form.txtResults.Text)
        OpenGpib("4000")
        Assert.Equal("GPIB Address error", form.txtError.Text)
    End Sub

    <Fact>
    Public Sub VisaRsrcListsEveryAttachedInstrument()
        form.optRes3.PerformClick()
        Assert.Equal({"TCPIP::127.0.0.1::inst0::INSTR", "GPIB0::5::INSTR", "GPIB0::5::96::INSTR", "ASRL1::INSTR"},
                     form.combVRsrc.Items.Cast(Of Object).Select(Function(i) i.ToString()))
    End Sub

    <Fact>
    Public Sub SendAndReadShowRepliesInEachDisplayMode()
        OpenGpib("5")
        form.combCmd.Text = "*idn?"
        form.cmdSend.PerformClick()
        Assert.Equal("Test Instruments, 2399, 1002, 1.0", form.txtResults.Text)
        form.combCmd.Text = "FREQ 100"
        form.cmdSend.PerformClick()
        ' A command without "?" is not read back, so the results only echo it with its LF.
        Assert.Equal("Send String => FREQ 100" & vbLf, form.txtResults.Text)
        form.combCmd.Text = "FREQ?"
        ' Pressing Enter (character 13) in the command box sends just as the Send button does.
        Raise(form.combCmd, "OnKeyPress", New KeyPressEventArgs(Chr(13)))
        Assert.Equal("100", form.txtResults.Text)
        form.combCmd.Text = ""
        form.cmdSend.PerformClick()
        Assert.Equal("Device command box empty, nothing sent to the device", form.txtResults.Text)
        ' Nothing is waiting to be read, so the read times out and the error box is shown.
        form.cmdRead.PerformClick()
        Assert.True(form.txtError.Visible)
        Assert.Contains("Timeout", form.txtError.Text)
        form.ckDispAll.Checked = True
        form.ckByteCnt.Checked = True
        form.combCmd.Text = "FREQ?"
        form.cmdSend.PerformClick()
        ' With both boxes checked, the LF shows as "<lf>". The count is 4: three characters plus
        ' the LF.
        Assert.Equal("100<lf>" & vbNewLine & "Byte count=  4", form.txtResults.Text)
    End Sub

    <Fact>
    Public Sub LoadTableChecksEsrAfterEachCommand()
        OpenTcpip()
        ' BOGUS is unknown, so the ESR check after it reads 32, fails the load and names the
        ' command.
        LoadTable("bad.csv", "VOLT 5", "BOGUS")
        Assert.StartsWith("Load failed", form.txtResults.Text)
        Assert.Contains("BOGUS Command has ESR error of 32", form.txtResults.Text)
        Assert.False(form.cmdSave.Enabled)
        LoadTable("good.csv", "VOLT 5", "OUTP ON")
        Assert.StartsWith("File successfully loaded", form.txtResults.Text)
        Assert.True(form.cmdSave.Enabled)
        ' A query that gets no reply fails the load even when later commands load.
        Answering(DialogResult.OK, Sub() LoadTable("text.csv", "DISP:TEXT Ready?", "OUTP ON"))
        Assert.StartsWith("Load failed", form.txtResults.Text)
        Assert.False(form.cmdSave.Enabled)
        Directory.CreateDirectory("tables")
        ' The walk in LoadTable expands "tables" before it picks "sub.csv".
        LoadTable("tables/sub.csv", "VOLT 5")
        Assert.StartsWith("File successfully loaded", form.txtResults.Text)
    End Sub

    <Fact>
    Public Sub SaveStoresTheLoadedConfiguration()
        OpenTcpip()
        LoadTable("good.csv", "VOLT 5")
        ' A successful save reports completion, shows no error and disables Save again.
        form.cmdSave.PerformClick()
        Assert.Equal("Save operation complete.  Reboot the UUT now", form.txtResults.Text)
        Assert.False(form.txtError.Visible)
        Assert.False(form.cmdSave.Enabled)
    End Sub
End Class
