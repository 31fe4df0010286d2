' Drives one VISA instrument link from a form and loads a CSV command table into the device. Load
' opens the default resource manager into defrm, and the three option buttons set ResType and fill
' the address lists. cmdLinki builds a resource string, opens the session into udlink and splits
' the *IDN? reply into Company, ThisModel and SerNum. cmdSend, cmdRead and Sout share udlink,
' status, Rdg and ErrFlg. A tree view of the start directory selects the CSV file; cmdLoadTable
' checks its model against ThisModel, sends each command with an *ESR? check, and only a clean
' load enables Save, which sends *SAV 0.
Imports System.Text
Imports System.IO
Imports System.IO.File
Imports VISACmdLoader.visa32

Friend Class frmMain
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' defrm is the default resource manager session opened in Load; viStatusDesc, viFindRsrc and
    ''' viOpen all go through it. cmdLinki declares its own local vi, so the session it opens is
    ''' never kept in this vi field.
    ''' </summary>
    Dim defrm As Long, vi As Long
    Dim strRes As String
    Dim strVisaErr As New System.Text.StringBuilder
    Dim strMatch As New System.Text.StringBuilder
    Dim SPACE80S As String
    ''' <summary>
    ''' The open instrument session, with 0 meaning no link. Every write and read uses it, and
    ''' cmdLinki and cmdExit close it only when it is nonzero.
    ''' </summary>
    Public udlink As Long
    Dim NL As String = vbNewLine
    Public Sendlock As Integer
    Public MsgSentFlg As Integer
    Public Device
    Public term As Integer
    ''' <summary>
    ''' When either flag is 1, Timer1_Tick sends a command on each tick, and cmdRead skips its
    ''' "waiting" message. Load starts both at 0.
    ''' </summary>
    Public IDNTestFlg As Integer
    Public CMDloopFlg As Integer
    Public LpCount As Integer
    ''' <summary>
    ''' ResType is set to "TCPIP", "GPIB" or "VISA" by the option buttons, and cmdLinki branches on
    ''' it. While it is still empty, linking is refused.
    ''' </summary>
    Public ResType As String, HSType As String
    ''' <summary>
    ''' status holds the last VISA return code. A value below VI_SUCCESS sends a handler to
    ''' err_handler, where viStatusDesc turns it into text. Rdg is the last query reply read by
    ''' Sout, cut at the first CR or LF and right-trimmed.
    ''' </summary>
    Public status As Long, Flags As Long, Rdg As String
    Public Cmdstr As String
    ''' <summary>
    ''' Sout clears this to 0 on entry and sets it to 1 when its write or read fails. cmdLoadTable
    ''' and cmdSaveTable test it after calling Sout.
    ''' </summary>
    Public ErrFlg As Short
    Dim Revdate As String = "07-01-2016"
    Public Errstr As String
    Public path As String = "C:"
    Private _uriFormat As String

    Private mRootPath As String = "C:\"
    Dim AddrFlag As Boolean
    Dim PackFlag As Boolean
    Public AddrSetFlg As Boolean
    Dim addr As String
    Dim rxbufsize As Long
    Dim txbufsize As Long
    Dim LastOutStr As String

    Public ErrFlag As Boolean
    Public QueryFlg As Boolean
    Dim OutStr As String
    Public RstTime As Short, DevSet As Short
    Public Dev As Short
    Public CmdLPFlg As Short
    Dim HFileCtr As Short
    Public LoadSize As Integer
    Public FileSize As Integer
    Public Flash9kFlg As Boolean
    Public Flash8kFlg As Boolean
    ''' <summary>
    ''' Filled from the first three comma fields of the *IDN? reply in cmdLinki. cmdLoadTable stops
    ''' unless the CSV's first field equals ThisModel, so before any link only an empty model field
    ''' would match.
    ''' </summary>
    Public ThisModel As String = ""
    Public Company As String = ""
    Public SerNum As String = ""

    Public Property RootPath() As String
        Get
            Return mRootPath
        End Get
        Set(ByVal value As String)
            mRootPath = value
        End Set
    End Property
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Everything else in Load depends on this resource manager. If it fails, the jump skips
        ' all of the control setup below and only the error is shown.
        status = visa32.viOpenDefaultRM(defrm)
        If status < visa32.VI_SUCCESS Then
            GoTo err_handler
        End If

        txtRev.Text = "Revised N13 " & Revdate

        cmdLinki.Enabled = True
        cmdSend.Enabled = False
        cmdRead.Enabled = False
        cmdLoadTable.Enabled = False
        cmdSave.Enabled = False

        ckAutoQuery.Checked = True
        ckByteCnt.Checked = False
        ckDispAll.Checked = False

        optRes1.Enabled = True
        optRes2.Enabled = True
        optRes3.Enabled = True
        lbliLinked.Visible = False
        lblLinkLost.Visible = False
        lblKeepAliveMsg.Visible = False

        SPACE80S = Space(100)
        NL = vbNewLine

        txtError.Text = ""
        txtResults.Text = ""
        combCmd.Text = ""
        Device = ""
        IDNTestFlg = 0
        CMDloopFlg = 0
        LpCount = 0

        ' Interval is in milliseconds. Tick does nothing unless IDNTestFlg or CMDloopFlg is 1.
        Timer1.Interval = 200
        txtResults.Enabled = True
        txtError.Enabled = False
        IDNTestFlg = 0
        ' Preloads three common queries into the command box.
        combCmd.Items.Insert(0, "*esr?")
        combCmd.Items.Insert(1, "*idn?")
        combCmd.Items.Insert(2, "*stb?")
        ' Sets room for the text viStatusDesc writes back; VISA needs 256.
        strVisaErr.Capacity = 256
        path = "C:"
        Dim strCurrentDir As String

        ' Find Bin directory in root path
        strCurrentDir = System.IO.Directory.GetCurrentDirectory

        ' Example: running from "D:\proj\bin\Debug" finds "\bin" at position 8, and Left gives
        ' "D:\proj\", which becomes the current directory. Without "\bin" in the path, path stays
        ' "C:".
        If InStr(strCurrentDir, "\bin") <> 0 Then
            path = Strings.Left(strCurrentDir, InStr(strCurrentDir, "\bin"))
        End If


        System.IO.Directory.SetCurrentDirectory(path)

        ' RootPath gets the directory from before the change. frmMain_LoadTreeRoot reads the
        ' current directory again, so the tree root depends on which Load handler runs first.
        mRootPath = strCurrentDir
        Me.HelpButton = True

        Exit Sub
' This handler is the same one used by every VISA call site below: it gets the status text from
' viStatusDesc, shows it in txtError and beeps.
err_handler:
        visa32.viStatusDesc(defrm, status, strVisaErr)
        Errstr = strVisaErr.ToString
        txtError.Text = "*** Error: " & Errstr & "VISA Error Message"
        txtError.Visible = True
        System.Console.Beep()

    End Sub

    ''' <summary>
    ''' Handles Click, so it clears the other two options by hand. It fills the instance list that
    ''' cmdLinki puts into the TCPIP resource string.
    ''' </summary>
    Private Sub optRes1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRes1.Click
        optRes2.Checked = False
        optRes3.Checked = False
        ResType = "TCPIP"
        txtIPAddr.Text = "192.168.0.254"
        combInst.Items.Clear()
        combInst.Items.Insert(0, "inst0")
        combInst.Items.Insert(1, "inst1")
        combInst.SelectedIndex = 0

    End Sub

    Private Sub optRes2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRes2.Click
        Dim i As Integer
        optRes1.Checked = False
        optRes3.Checked = False
        ResType = "GPIB"
        combDev.Items.Clear()
        ' Fills the list with GPIB primary addresses 1 to 30 as integers. cmdLinki reads the typed
        ' or chosen value from combDev.Text.
        For i = 1 To 30
            combDev.Items.Insert(i - 1, i)
        Next i
        combDev.Items.IndexOf(3)
        txtIPAddr.Text = ""
        combInst.Items.Clear()
        combInst.Items.Insert(0, "")
        combInst.Items.IndexOf(0)
    End Sub

    Private Sub optRes3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRes3.Click
        Dim x As String, i As Integer
        Dim fmatch As Integer
        Dim fmatch_handle As Long

        optRes1.Checked = False
        optRes2.Checked = False
        ResType = "VISA"
        combVRsrc.Items.Clear()
        ' Pattern for every resource whose name ends in INSTR. viFindRsrc returns the first name
        ' together with the total count in fmatch, and viFindNext supplies the remaining fmatch -
        ' 1.
        x = "?*INSTR"
        ' The capacity sizes the buffer that receives the resource name; VISA needs 256. The name
        ' ends at the first null character.
        strMatch = New System.Text.StringBuilder(256)
        status = visa32.viFindRsrc(defrm, x, fmatch_handle, fmatch, strMatch)

        If status < visa32.VI_SUCCESS Then
            GoTo err_handler
        End If

        ' With no match, "None Found" becomes the combo text, and a later link attempt would pass
        ' that text to viOpen as the resource name.
        If fmatch = 0 Then
            combVRsrc.Text = "None Found"
        Else
            x = strMatch.ToString()
            ' The buffer may hold data past the terminator. Example: "GPIB0::5::INSTR" followed by
            ' Chr(0) is cut to the 15 characters before the null.
            If InStr(x, Chr(0)) Then
                x = Strings.Left(x, InStr(x, Chr(0)) - 1)
            End If
            combVRsrc.Items.Add(x)
            For i = 1 To fmatch - 1
                ' Each name is read into a fresh buffer with 256 capacity, just as the first one
                ' was.
                strMatch = New System.Text.StringBuilder(256)
                status = viFindNext(fmatch_handle, strMatch)
                If status < visa32.VI_SUCCESS Then
                    GoTo err_handler
                End If
                x = strMatch.ToString()
                If InStr(x, Chr(0)) Then
                    x = Strings.Left(x, InStr(x, Chr(0)) - 1)
                End If
                combVRsrc.Items.Add(x)
            Next i
        End If
        ' Releases the find-list handle once every name has been read.
        visa32.viClose(fmatch_handle)
        combVRsrc.Items.IndexOf(0)
        Exit Sub
err_handler:
        visa32.viStatusDesc(defrm, status, strVisaErr)
        Errstr = strVisaErr.ToString
        txtError.Text = "*** Error: " & Errstr & "VISA Error Message"
        txtError.Visible = True
        System.Console.Beep()
        Exit Sub
    End Sub
    Private Sub cmdLinki_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLinki.Click

        Dim GPIBtmpstr1 As String
        Dim vi, i, j, numbytes As Integer
        Dim utf8 As System.Text.UTF8Encoding = New System.Text.UTF8Encoding()
        Dim tmpstr As String
        Dim SendByte() As Byte
        Dim count1 As Integer
        ' This local Integer hides the status field. Sout below still sets the field, not this
        ' variable.
        Dim status As Integer
        ' Controls stay disabled until a link succeeds, so they also remain off after any failure
        ' below.
        txtError.Visible = False
        cmdSend.Enabled = False
        cmdRead.Enabled = False
        cmdLoadTable.Enabled = False
        cmdSave.Enabled = False
        ckAutoQuery.Enabled = False
        ckByteCnt.Enabled = False
        combCmd.Text = ""

        'Close existing link before proceeding
        If udlink <> 0 Then
            viClose(udlink)
            lbliLinked.Visible = False
            udlink = 0
        End If

        'Make sure resource name is ok before trying Open link
        If ResType = "TCPIP" Then
            Device = combInst.Text
            Cmdstr = "TCPIP::" & txtIPAddr.Text & "::" & Device & "::" & "INSTR"

        ElseIf ResType = "GPIB" Then
            ' One or two characters up to 30 are taken as a primary address. Three or four
            ' characters up to 3030 are split so the last two digits form a secondary address.
            ' Example: "1205" gives Device "12" and "05", making "GPIB0::12::05::INSTR". Text that
            ' is not a number gives Val 0 and passes the first test.
            i = Len(combDev.Text)
            If i <= 2 And Val(combDev.Text) <= 30 Then
                Device = combDev.Text
                Cmdstr = "GPIB0::" & Device & "::" & "INSTR"
            ElseIf i >= 3 And i <= 4 And Val(combDev.Text) <= 3030 Then
                Device = Mid(combDev.Text, 1, i - 2)
                GPIBtmpstr1 = Mid(combDev.Text, i - 1, 2)
                Cmdstr = "GPIB0" & "::" & Device & "::" & GPIBtmpstr1 & "::" & "INSTR"
            Else
                txtError.Text = "GPIB Address error"
                txtError.Visible = True
                System.Console.Beep()
                Exit Sub
            End If
        ElseIf ResType = "VISA" Then
            Cmdstr = combVRsrc.Text
            Device = combVRsrc.Text
        Else
            txtError.Text = "*** Error: Resource Type not selected"
            txtError.Visible = True
            System.Console.Beep()
            Exit Sub
        End If
        'open link to device
        status = visa32.viOpen(defrm, Cmdstr, VI_NULL, VI_NULL, vi)
        If status < visa32.VI_SUCCESS Then
            GoTo err_handler
        Else
            udlink = vi
            ' A serial (ASRL) resource asks which baud rate to set. After setting it, the code
            ' writes one Chr(6) byte to the device.
            If ResType = "VISA" And InStr(combVRsrc.Text, "ASRL") <> 0 Then
                If MessageBox.Show("Change default baud rate from 9600 to 115,200?", _
                    "Check Baud Rate", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    status = visa32.viSetAttribute(vi, VI_ATTR_ASRL_BAUD, 115200)
                    If status < visa32.VI_SUCCESS Then
                        GoTo err_handler
                    End If
                    txtResults.Text = "Link created to instrument at " & Device & "using 115,200 baud"
                Else

                    status = visa32.viSetAttribute(vi, VI_ATTR_ASRL_BAUD, 9600)
                    If status < visa32.VI_SUCCESS Then
                        GoTo err_handler
                    End If
                    txtResults.Text = "Link created to instrument at " & Device & "using 9600 baud"

                End If
                tmpstr = Chr(6)
                SendByte = utf8.GetBytes(tmpstr)
                ' For this single-character string, the character count equals the byte count.
                count1 = Len(tmpstr)
                status = visa32.viWrite(udlink, SendByte, count1, numbytes)
                If status < visa32.VI_SUCCESS Then
                    GoTo err_handler
                End If
            Else
                txtResults.Text = "Link created to instrument at " & Device

            End If
            cmdSend.Enabled = True
            cmdRead.Enabled = True
            lbliLinked.Visible = True
            ckAutoQuery.Enabled = True
            ckByteCnt.Enabled = True
            Cmdstr = "*IDN?"
            ' Sout sends the query and reads the reply into Rdg. If the read fails, Rdg keeps
            ' whatever it held before.
            Sout(Cmdstr)
            If Rdg <> "" Then
                txtResults.Text = "Found " & Rdg
                j = 1
                ' Walks up to four comma-separated fields and removes each one from Rdg. Mid
                ' starts two past the comma, so it skips the comma and the one character after it.
                ' Example: "AB, M1, S9, 2" gives Company "AB", ThisModel "M1" and SerNum "S9",
                ' leaving Rdg as "2".
                Do
                    i = Len(Rdg)
                    numbytes = InStr(Rdg, ",")
                    If numbytes <> 0 Then
                        If j = 1 Then
                            Company = Strings.Left(Rdg, numbytes - 1)
                        End If
                        If j = 2 Then
                            ThisModel = Strings.Left(Rdg, numbytes - 1)
                        End If
                        If j = 3 Then
                            SerNum = Strings.Left(Rdg, numbytes - 1)
                        End If
                        Rdg = Mid(Rdg, numbytes + 2, i - numbytes + 1)
                    End If
                    j = j + 1
                Loop Until j > 4
            End If
            MsgSentFlg = 1
            Exit Sub
        End If

err_handler:
        visa32.viStatusDesc(defrm, status, strVisaErr)
        Errstr = strVisaErr.ToString
        txtError.Text = "*** Error: " & Errstr & "VISA Error Message"
        txtError.Visible = True
        System.Console.Beep()
        Exit Sub

    End Sub
    ''' <summary>
    ''' Waits on a Stopwatch, sleeping between checks. The UI thread is blocked for the whole delay
    ''' given in seconds.
    ''' </summary>
    Public Sub Tdelay(ByRef delaytime As Double)
        Try
            Dim Clock As Stopwatch
            Clock = Stopwatch.StartNew()
            ' Sleeping 10 ms between checks keeps the loop from spinning. Example: a delay of 0.5
            ' ends after roughly 50 sleeps.
            Do Until Clock.Elapsed.TotalSeconds >= delaytime
                System.Threading.Thread.Sleep(10)
            Loop
            Exit Sub
        Catch e As Exception
            MsgBox("Tdelay Error =" & e.Message)
        End Try
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        'make sure visa link is closed before leaving program
        If udlink <> 0 Then
            ' The instrument session is closed before the resource manager that owns it. After
            ' that, End stops the process at once.
            visa32.viClose(udlink)
            lbliLinked.Visible = False
            udlink = 0
        End If
        'make sure the GPIB controller is closed as well
        visa32.viClose(defrm)
        End
    End Sub

    Private Sub cmdSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSend.Click
        Dim i As Integer
        Dim utf8 As System.Text.UTF8Encoding = New System.Text.UTF8Encoding()

        txtError.Visible = False
        Dim tmpstr As String = combCmd.Text
        If tmpstr = "" Then
            txtResults.Text = "Device command box empty, nothing sent to the device"
            System.Console.Beep()
            Exit Sub
        End If
        Dim numbytes As Integer
        'pad termchar on end
        'get length of command
        'send it
        tmpstr = tmpstr & vbLf
        Dim SendByte() As Byte
        SendByte = utf8.GetBytes(tmpstr)
        i = Len(tmpstr)
        status = visa32.viWrite(udlink, SendByte, i, numbytes)
        If status < visa32.VI_SUCCESS Then
            GoTo err_handler
        End If
        MsgSentFlg = 1
        ' An automatic read happens only when Auto Query is checked and the command contains "?".
        ' The reply is then shown by cmdRead; otherwise the sent text is echoed, including its LF.
        If ckAutoQuery.CheckState = CheckState.Checked And InStr(tmpstr, "?") <> 0 Then
            cmdRead_Click(cmdRead, New System.EventArgs())
        Else
            txtResults.Text = "Send String => " & tmpstr
        End If
        Exit Sub

err_handler:
        visa32.viStatusDesc(defrm, status, strVisaErr)
        Errstr = strVisaErr.ToString
        txtError.Text = "*** Error: " & Errstr & "VISA Error Message"
        txtError.Visible = True
        System.Console.Beep()
        Exit Sub

    End Sub
    Private Sub cmdRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRead.Click
        Dim utf8 As System.Text.UTF8Encoding
        Dim ascii As System.Text.ASCIIEncoding
        Dim RecByte() As Byte
        Dim RecStr As String

        Dim i As Integer
        Dim count As Integer

        utf8 = New System.Text.UTF8Encoding()
        ascii = New System.Text.ASCIIEncoding()
        txtError.Visible = False

        Flags = 0
        ' The 100-space buffer is the most viRead will fill, so longer replies are cut at 100
        ' bytes. Unfilled space padding is removed later by RTrim.
        RecByte = utf8.GetBytes(Space(100))
        count = 100

        i = 100
        If CMDloopFlg = 0 And IDNTestFlg = 0 Then
            txtResults.Text = "Device Read: Waiting for device response"
            txtResults.Refresh()
        End If
        ' i is the number of bytes requested, and count receives the number actually read, which
        ' is the value shown as the byte count.
        status = viRead(udlink, RecByte, i, count)
        If status < visa32.VI_SUCCESS Then
            GoTo err_handler
        Else
            MsgSentFlg = 1
            RecStr = ascii.GetString(RecByte)
            'remove uneeded terminators
            'find cr
            'id cr at end of string, remove
            If ckDispAll.CheckState = CheckState.Unchecked Then
                Dim EStArt As Short : EStArt = InStr(RecStr, Chr(13))
                If EStArt <> 0 Then
                    RecStr = Strings.Left(RecStr, EStArt - 1)
                Else
                    'find lf
                    EStArt = InStr(RecStr, Chr(10))
                    'id lf at end of string, remove
                    If EStArt <> 0 Then
                        RecStr = Strings.Left(RecStr, EStArt - 1)
                    End If
                End If
            Else
                ' Display-all mode makes the terminators visible instead of removing them.
                ' Example: "5" + CR + LF becomes "5<cr><lf>". Each loop ends because the
                ' replacement text has no CR or LF.
                Do While InStr(RecStr, Chr(13)) <> 0
                    Dim CRPtr As Short : CRPtr = InStr(RecStr, Chr(13))
                    If CRPtr = 1 Then
                        RecStr = "<cr>" & Mid(RecStr, 2)
                    Else
                        RecStr = Mid(RecStr, 1, CRPtr - 1) + "<cr>" + Mid(RecStr, CRPtr + 1)
                    End If
                Loop
                Do While InStr(RecStr, Chr(10)) <> 0
                    Dim LFPtr As Short : LFPtr = InStr(RecStr, Chr(10))
                    If LFPtr = 1 Then
                        RecStr = "<lf>" & Mid(RecStr, 2)
                    Else
                        RecStr = Mid(RecStr, 1, LFPtr - 1) + "<lf>" + Mid(RecStr, LFPtr + 1)
                    End If
                Loop
            End If

            txtError.Visible = False
            txtResults.Text = RTrim(RecStr)
            If ckByteCnt.CheckState = CheckState.Checked Then
                txtResults.Text = txtResults.Text & NL & "Byte count= " & Str(count)
            End If
            Exit Sub
        End If

err_handler:
        visa32.viStatusDesc(defrm, status, strVisaErr)
        Errstr = strVisaErr.ToString
        txtError.Text = "*** Error: " & Errstr & "VISA Error Message"
        txtError.Visible = True
        System.Console.Beep()
        Exit Sub

    End Sub
    Private Sub Timer1_Tick(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Timer1.Tick

        Try
            ' IDNTestFlg is tested first, so while it is set the box is overwritten with "*IDN?"
            ' and CMDloopFlg is never reached. CMDloopFlg resends whatever the command box holds,
            ' every 200 ms.
            If CMDloopFlg = 0 And IDNTestFlg = 0 Then Exit Sub
            If IDNTestFlg = 1 Then
                'Status Check
                combCmd.Text = "*IDN?"
                cmdSend_Click(cmdSend, New System.EventArgs())
                Exit Sub
            End If

            If CMDloopFlg = 1 Then
                If combCmd.Text = "" Then
                    System.Console.Beep()
                    txtError.Text = "Command box empty"
                    txtError.Visible = True
                    Exit Sub
                End If
                cmdSend_Click(cmdSend, New System.EventArgs())
                Exit Sub
            End If
        Catch e As Exception
            MsgBox("Timer1 Error =" & e.Message)
        End Try

    End Sub
    Private Sub combCmd_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles combCmd.KeyPress

        Try
            ' Pressing Enter in the command box sends the command, just like the Send button.
            If e.KeyChar = Chr(13) Then
                cmdSend_Click(cmdSend, New System.EventArgs())
            End If
        Catch ex As Exception
            MsgBox("Device Command Window keypress Error =" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Recursively adds one node per subfolder, with the full path as its text, down to the deepest
    ''' level. Only access-denied errors are caught. When GetDirectories itself fails, folder is
    ''' still empty in that call, so the note reads ": Access Denied".
    ''' </summary>
    Private Sub PopulateTreeView(ByVal dir As String, ByVal parentNode As TreeNode)
        Dim folder As String = String.Empty
        Try
            Dim folder_entry As String()

            folder_entry = Directory.GetDirectories(dir)
            If folder_entry.Length <> 0 Then
                Dim childNode As TreeNode = Nothing
                For Each folder In folder_entry
                    childNode = New TreeNode(folder)
                    parentNode.Nodes.Add(childNode)
                    PopulateTreeView(folder, childNode)
                Next
            End If
        Catch ex As UnauthorizedAccessException
            parentNode.Nodes.Add(folder & ": Access Denied")
        End Try
    End Sub

    Sub ProcessTree(ByVal Dir As String)

    End Sub
    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        Dim strChmPath As String
        ' The help file is opened through the shell from the executable's folder.
        strChmPath = System.Windows.Forms.Application.StartupPath
        System.Diagnostics.Process.Start(strChmPath + "\VISACmdLoader_Help_File.chm")
    End Sub

    Private Sub frmMain_LoadTreeRoot(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim rootNode As TreeNode = New TreeNode
        RootPath = System.IO.Directory.GetCurrentDirectory()
        rootNode.Text = RootPath
        rootNode.Tag = RootPath
        ' The placeholder child makes the root show an expand marker. BeforeExpand swaps it for
        ' real entries only when the node is opened.
        rootNode.Nodes.Add("*DUMMY*")
        Me.TreeView1.Nodes.Add(rootNode)
        rootNode.ImageKey = CacheShellIcon(RootPath)
        rootNode.SelectedImageKey = rootNode.ImageKey

    End Sub

    Private Sub TreeView1_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeCollapse
        ' Dropping the children and restoring the placeholder makes each expand read the disk
        ' again, so changes made since the last look are shown.
        e.Node.Nodes.Clear()
        e.Node.Nodes.Add("*DUMMY*")

    End Sub
    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        Dim di As DirectoryInfo
        Dim newNode As TreeNode
        Dim fi As FileInfo
        Dim fileNode As TreeNode
        path = "C:"
        txtResults.Text = path
        ' Removes the placeholder, or any earlier entries, before listing the directory named in
        ' Tag. Access errors from GetDirectories or GetFiles are not caught here.
        e.Node.Nodes.Clear()
        Dim dirInfo As DirectoryInfo = New DirectoryInfo(e.Node.Tag.ToString)
        For Each di In dirInfo.GetDirectories
            newNode = New System.Windows.Forms.TreeNode
            newNode.Tag = di.FullName
            newNode.Text = di.Name
            ' Folders get a placeholder so they can be expanded. Files get none, so they never
            ' show an expand marker.
            newNode.Nodes.Add("*DUMMY*")
            e.Node.Nodes.Add(newNode)
            '-- Set the folder icon.
            newNode.ImageKey = CacheShellIcon(di.FullName)
            newNode.SelectedImageKey = newNode.ImageKey
        Next

        For Each fi In dirInfo.GetFiles
            fileNode = New Windows.Forms.TreeNode
            fileNode.Tag = fi.FullName
            fileNode.Text = fi.Name
            '-- Set the file icon.
            fileNode.ImageKey = CacheShellIcon(fi.FullName)
            ' Selected files use the "-open" key, which CacheShellIcon always adds alongside the
            ' plain key, with the same image.
            fileNode.SelectedImageKey = fileNode.ImageKey + "-open"
            e.Node.Nodes.Add(fileNode)
        Next

    End Sub
    ''' <summary>
    ''' Returns an image key and adds the image to ImageList2 the first time each key appears. Every
    ''' folder shares the key "folder", and files share one key per extension, so "a.csv" and
    ''' "b.csv" both use ".csv". Each new key is stored twice, as the plain key and as key +
    ''' "-open".
    ''' </summary>
    Public Function CacheShellIcon(ByVal argPath As String) As String
        Dim argKey As String = Nothing
        If Directory.Exists(argPath) Then
            argKey = "folder"
        ElseIf File.Exists(argPath) Then
            argKey = IO.Path.GetExtension(argPath)
        End If

        If Not ImageList2.Images.ContainsKey(argKey) Then
            Dim shellImage As Image = Module1.GetShellopenIconAsImage(argPath)
            ImageList2.Images.Add(argKey, shellImage)
            ImageList2.Images.Add(argKey + "-open", shellImage)
        End If
        Return argKey
    End Function

    Private Sub TreeView1_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
        '-- Test the image key to see if we have a directory or file selected.
        If e.Node.ImageKey = "folder" Then
            Exit Sub
        End If
        If e.Node.Tag = "" Then
            Exit Sub
        End If
        '-- If the image key is NOT a directory, then 
        '-- start up the associated process.

        Try
            Process.Start(e.Node.Tag)
        Catch ex As Exception
            MessageBox.Show("Error opening file: " & ex.Message)
            Exit Sub
        End Try

    End Sub

    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick

        ' Any file node enables Load Table. The .csv and model checks happen only when that button
        ' is pressed.
        If e.Node.ImageKey = "folder" Then
            Exit Sub
        End If
        If e.Node.Tag = "" Then
            Exit Sub
        End If
        cmdLoadTable.Enabled = True

    End Sub
    Private Sub cmdLoadTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadTable.Click

        '2399 Command Table Loader program
        'reads csv file, applies commands and verifies status of commands
        'when finished press cmdsave button to save the new command table data
        Dim tmpdata As String = ""
        Dim ModelStr As String = ""
        Dim Namestr, Filetitle As String
        Dim i, n, MaxCmdCount As Integer
        Dim delayTime As Double
        Dim ESR As String
        Dim ErrCount As Integer
        MaxCmdCount = 4096

        Namestr = ""
        Filetitle = ""
        ModelStr = ""
        ' Reading *ESR? clears the device's event status register, a standard IEEE 488.2
        ' behaviour. Clearing any old events first means each later *ESR? reflects only the
        ' command just sent.
        Cmdstr = "*ESR?"
        Sout(Cmdstr)
        ErrCount = 0
        cmdSave.Enabled = False
        ' ToString gives "TreeNode: " plus the node text, the bare file name. For example,
        ' "TreeNode: cmds.csv" has its colon at 9, so Mid from 11 yields "cmds.csv". The parser
        ' opens the full path kept in Tag.
        tmpdata = TreeView1.SelectedNode.ToString
        n = InStr(tmpdata, ":")
        tmpdata = Mid(tmpdata, n + 2, Len(tmpdata) - n)
        ' The test looks for "csv" anywhere in the name and is case-sensitive. So "cmds.csv"
        ' passes and "CMDS.CSV" is rejected.
        If InStr(tmpdata, "csv") = 0 Then
            MsgBox("File must be a .csv file.  Correct file type and retry", MsgBoxStyle.OkOnly, "Invalid file type")
            cmdLoadTable.Enabled = False
            Exit Sub
        End If

        'read csv file
        '0-model, 1-file title
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(CStr(TreeView1.SelectedNode.Tag))
            MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
            MyReader.SetDelimiters(",")
            Dim Fields() As String
            Dim CurrentField As String
            ' Only the first record is read, because the Exit Do at the end leaves after one pass.
            ' Field 0 must match the model from *IDN?, and a non-empty field 1 is shown for
            ' confirmation.
            Do While Not MyReader.EndOfData
                Try
                    Cmdstr = ""
                    n = 0

                    Fields = MyReader.ReadFields()
                    For Each CurrentField In Fields
                        If n = 0 Then ModelStr = CurrentField 'model
                        If n = 1 Then Filetitle = CurrentField 'file title
                        n = n + 1
                    Next
                    If ModelStr <> ThisModel Then
                        MsgBox("Model number in file " & ModelStr & " does not match Model " & ThisModel & " in IDN message.  File load terminated")
                        cmdLoadTable.Enabled = False
                        Exit Sub
                    End If
                    If Filetitle <> "" Then
                        If MsgBox("File Title is " & Filetitle & ".  Press OK to load file", MsgBoxStyle.OkCancel, "File Title") = MsgBoxResult.Cancel Then
                            cmdLoadTable.Enabled = False
                            Exit Sub
                        End If
                    End If

                Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                    Exit Do
                End Try
                Exit Do
            Loop
            ' Ending here means the file has nothing after its header line, so no count line or
            ' commands can follow.
            If MyReader.EndOfData Then
                MsgBox("Unable to locate first line in selected file. Check file contents and retry.", MsgBoxStyle.OkOnly, "File read error")
                cmdLoadTable.Enabled = False
                Exit Sub
            End If

            'Second line (first line after header line)
            '0-command count, 2-delay
            Do While Not MyReader.EndOfData
                Try
                    Cmdstr = ""
                    n = 0

                    Fields = MyReader.ReadFields()
                    For Each CurrentField In Fields
                        If n = 0 Then MaxCmdCount = Val(CurrentField)
                        If n = 1 Then Namestr = CurrentField
                        If n = 2 Then delayTime = Val(CurrentField) 'delay time
                        If n = 3 Then Namestr = CurrentField
                        n = n + 1
                    Next
                    If MaxCmdCount > 100 Then
                        If MsgBox("Number of commands " & Str(MaxCmdCount) & " seems high.  Load File?", MsgBoxStyle.YesNo, "Possible command count error") = MsgBoxResult.No Then
                            cmdLoadTable.Enabled = False
                            Exit Sub
                        End If
                    End If
                    If delayTime > 4 Then
                        If MsgBox("Delay time " & Str(delayTime) & " seems high.  Load File?", MsgBoxStyle.YesNo, "Possible delaytime error") = MsgBoxResult.No Then
                            cmdLoadTable.Enabled = False
                            Exit Sub
                        End If
                    End If


                Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                    Exit Do
                End Try
                Exit Do
            Loop
            If MyReader.EndOfData Then
                MsgBox("Unable to locate second line in selected file. Check file contents and retry.", MsgBoxStyle.OkOnly, "File read error")
                cmdLoadTable.Enabled = False
                Exit Sub
            End If

            txtResults.Text = "Loading commands into the device"
            txtResults.Refresh()
            ' The inner loop advances n itself and stops at the count or at the end of the file.
            ' Next then adds one more, which ends the For. Example: a count of 3 with 5 command
            ' lines sends three commands, n reaches 4, Next makes it 5, and the last two lines are
            ' never read.
            For n = 1 To MaxCmdCount
                Do While Not MyReader.EndOfData And n <= MaxCmdCount
                    ' A malformed command line is caught below, listed and counted as an error, and
                    ' loading goes on with the next line.
                    Try
                        Cmdstr = ""
                        i = 0

                        Fields = MyReader.ReadFields()
                        For Each CurrentField In Fields
                            ' TextFieldParser splits on commas, so the fields are joined again
                            ' with ", " to rebuild a command with parameters. Example: "VOLT 1"
                            ' and "2" become "VOLT 1, 2".
                            If i = 0 Then Cmdstr = CurrentField Else Cmdstr = Cmdstr & ", " & CurrentField
                            i = i + 1
                        Next
                        If Cmdstr = "" Then
                            MsgBox("Command string empty, load terminated")
                            cmdLoadTable.Enabled = False
                            Exit Sub
                        End If

                        ' A command containing "?" is also read back by Sout, so the *ESR? check
                        ' below never sees an unread reply.
                        Sout(Cmdstr)
                        If ErrFlg Then
                            ErrCount = ErrCount + 1
                            System.Console.Beep()
                            If MsgBox("Sout error.  Check Command Table for errors.", MsgBoxStyle.OkCancel, "Sout Error") = MsgBoxResult.Cancel Then
                                cmdLoadTable.Enabled = False
                                Exit Sub
                            End If
                        Else
                            ' The optional delay gives the device time to act before its status is
                            ' read. A nonzero ESR marks the command as failed, and since the query
                            ' clears the register, each check covers only this command.
                            If delayTime <> 0 Then Tdelay(delayTime)
                            ESR = "*ESR?"
                            Sout(ESR)
                            If Val(Rdg) <> 0 Then
                                txtResults.Text = txtResults.Text & NL & Cmdstr & " Command has ESR error of " & Rdg
                                ErrCount = ErrCount + 1
                            Else
                                txtResults.Text = txtResults.Text & NL & Cmdstr
                            End If
                            txtResults.Refresh()
                        End If
                        ' n counts only the commands actually sent, so a malformed line caught
                        ' below does not use up any of the command count.
                        n = n + 1
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        txtResults.Text = txtResults.Text & NL & ex.Message
                        ErrCount = ErrCount + 1
                    End Try
                Loop
            Next
            ' Success requires no failed or malformed command and no ESR error. Save is offered only
            ' then.
            If ErrFlg = 0 And ErrCount = 0 Then
                txtResults.Text = "File successfully loaded, press the Save Configuration button now to save the new configuration" & NL & txtResults.Text
                cmdSave.Enabled = True
                cmdLoadTable.Enabled = False

            Else
                txtResults.Text = "Load failed.  Check list for loading errors" & NL & txtResults.Text
                cmdLoadTable.Enabled = False
                System.Console.Beep()
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Sends one command terminated with LF. Only when the text contains "?" does it read a reply
    ''' into Rdg. Failures are shown in txtError, set ErrFlg to 1 and leave Rdg as it was.
    ''' </summary>
    Public Sub Sout(ByRef Soutstring As String)
        Dim numbytes As Integer
        Dim tmpstr As String

        Dim count As Integer
        Dim utf8 As System.Text.UTF8Encoding = New System.Text.UTF8Encoding()
        Dim SendByte() As Byte
        Dim ascii As System.Text.ASCIIEncoding = New System.Text.ASCIIEncoding()

        ErrFlg = 0
        txtError.Visible = False
        tmpstr = Soutstring & vbLf
        SendByte = utf8.GetBytes(tmpstr)
        numbytes = Len(tmpstr)
        ' numbytes is the character count of the command plus its LF, and count receives the
        ' number of bytes the device accepted.
        status = viWrite(udlink, SendByte, numbytes, count)
        If status < visa32.VI_SUCCESS Then
            GoTo err_handler
        End If

        MsgSentFlg = 1

        'if command is a query then read result here
        If InStr(tmpstr, "?") Then
            Flags = 0
            Dim RecByte() As Byte
            Dim RecStr As String
            ' Same 100-byte read as cmdRead: longer replies are cut, and the reply is trimmed at
            ' the first CR, or at the first LF if there is no CR.
            RecByte = utf8.GetBytes(Space(100))
            Dim tmp As Integer
            Dim fullcount As Integer
            tmp = 100
            fullcount = 100

            status = viRead(udlink, RecByte, tmp, fullcount)
            If status < visa32.VI_SUCCESS Then
                GoTo err_handler
            Else
                MsgSentFlg = 1
                RecStr = ascii.GetString(RecByte)
                'remove uneeded terminators
                'find cr
                'id cr at end of string, remove
                Dim EStArt As Short : EStArt = InStr(RecStr, Chr(13))
                If EStArt <> 0 Then
                    RecStr = Strings.Left(RecStr, EStArt - 1)
                Else
                    'find lf
                    EStArt = InStr(RecStr, Chr(10))
                    'id lf at end of string, remove
                    If EStArt <> 0 Then
                        RecStr = Strings.Left(RecStr, EStArt - 1)
                    End If

                End If
                txtError.Visible = False
                Rdg = RTrim(RecStr)

            End If
            Exit Sub
        End If
        Exit Sub

err_handler:
        ErrFlg = 1
        visa32.viStatusDesc(defrm, status, strVisaErr)
        Errstr = strVisaErr.ToString
        txtError.Text = "*** Error: " & Errstr & "VISA Error Message"
        txtError.Visible = True
        System.Console.Beep()
        Exit Sub

    End Sub

    Private Sub cmdSaveTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        'save flash
        txtResults.Text = "Saving configuration, please wait 6 seconds"
        txtResults.Refresh()
        ' *SAV 0 is the IEEE 488.2 command that stores the current settings in register 0. If the
        ' send fails, the buttons stay as they were and no wait happens.
        Cmdstr = "*SAV 0"
        Sout(Cmdstr)
        If ErrFlg Then Exit Sub
        ' A fixed, blocking six-second wait before completion is reported. No status is read back
        ' from the device.
        Tdelay(6)
        txtResults.Text = "Save operation complete.  Reboot the UUT now"
        cmdLoadTable.Enabled = False
        cmdSave.Enabled = False
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect

    End Sub

End Class
