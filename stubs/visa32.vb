' Stand-in for the VISA library (visa32) and the instruments behind it, neither of which exists
' here. It answers as simulated IEEE 488.2 instruments: the resource names and *IDN? replies of
' the attached ones are listed in instruments.txt beside the exe. Nothing goes on a network.
Imports System.Collections.Generic
Imports System.Text.RegularExpressions

Module visa32
    Public Const VI_SUCCESS As Integer = 0
    Public Const VI_NULL As Integer = 0
    Public Const VI_ERROR_INV_OBJECT As Integer = &HBFFF000E
    Public Const VI_ERROR_RSRC_NFOUND As Integer = &HBFFF0011
    Public Const VI_ERROR_TMO As Integer = &HBFFF0015
    Public Const VI_ATTR_ASRL_BAUD As Integer = &H3FFF0021

    ''' <summary>
    ''' A simulated instrument. It keeps its state across sessions while the program runs.
    ''' </summary>
    Private Class Instrument
        Public Idn As String
        Public Esr As Integer
        Public Input As String = ""
        Public Replies As New Queue(Of String)
        Public Settings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Public Saved As New Dictionary(Of String, Dictionary(Of String, String))

        ''' <summary>
        ''' Runs one message. A command the instrument does not know sets the command error bit
        ''' (32) of the event status register and gives no reply.
        ''' </summary>
        Public Sub Execute(ByVal message As String)
            Dim setting As Match = Regex.Match(message, "^([A-Z0-9:]+)(\?|\s+(.+))$", RegexOptions.IgnoreCase)
            Dim save As Match = Regex.Match(message, "^\*SAV\s+(\d+)$", RegexOptions.IgnoreCase)
            Select Case message.ToUpperInvariant()
                Case "*IDN?"
                    Replies.Enqueue(Idn)
                Case "*ESR?"
                    Replies.Enqueue(CStr(Esr))
                    Esr = 0
                Case "*STB?"
                    Replies.Enqueue(If(Esr <> 0, "32", "0"))
                Case Else
                    If save.Success Then
                        Saved(save.Groups(1).Value) = New Dictionary(Of String, String)(Settings, StringComparer.OrdinalIgnoreCase)
                    ElseIf setting.Success AndAlso setting.Groups(3).Success Then
                        Settings(setting.Groups(1).Value) = setting.Groups(3).Value
                    ElseIf setting.Success AndAlso Settings.ContainsKey(setting.Groups(1).Value) Then
                        Replies.Enqueue(Settings(setting.Groups(1).Value))
                    Else
                        Esr = Esr Or 32
                    End If
            End Select
        End Sub
    End Class

    Private Class Session
        Public Inst As Instrument
        Public Attributes As New Dictionary(Of Integer, Integer)
    End Class

    Private ReadOnly Instruments As New Dictionary(Of String, Instrument)(StringComparer.OrdinalIgnoreCase)
    ' Resource managers, find lists (queues of names) and sessions, by handle.
    Private ReadOnly Objects As New Dictionary(Of Integer, Object)
    Private LastHandle As Integer

    Private Function NewHandle(ByVal item As Object) As Integer
        LastHandle += 1
        Objects(LastHandle) = item
        Return LastHandle
    End Function

    ''' <summary>The object behind a handle, or Nothing where the handle holds no T.</summary>
    Private Function ObjectOf(Of T As Class)(ByVal handle As Integer) As T
        Dim item As Object = Nothing
        Objects.TryGetValue(handle, item)
        Return TryCast(item, T)
    End Function

    Public Function viOpenDefaultRM(ByRef sesn As Integer) As Integer
        If Instruments.Count = 0 Then
            Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
            For Each line As String In IO.File.ReadAllLines(IO.Path.Combine(folder, "instruments.txt"))
                Dim equals As Integer = line.IndexOf("="c)
                If equals > 0 Then Instruments(line.Substring(0, equals).Trim()) = New Instrument With {.Idn = line.Substring(equals + 1).Trim()}
            Next
        End If
        sesn = NewHandle("resource manager")
        Return VI_SUCCESS
    End Function

    ''' <summary>
    ''' Finds the attached resources whose names match a VISA expression, in which ? is any one
    ''' character and * repeats the one before it.
    ''' </summary>
    Public Function viFindRsrc(ByVal sesn As Integer, ByVal expr As String, ByRef findList As Integer, ByRef retCount As Integer, ByVal desc As Text.StringBuilder) As Integer
        Dim pattern As String = "^"
        For Each c As Char In expr
            pattern &= If(c = "?"c, ".", If(c = "*"c, "*", Regex.Escape(c)))
        Next
        Dim found As New Queue(Of String)
        For Each name As String In Instruments.Keys
            If Regex.IsMatch(name, pattern & "$", RegexOptions.IgnoreCase) Then found.Enqueue(name)
        Next
        retCount = found.Count
        findList = NewHandle(found)
        If retCount = 0 Then Return VI_SUCCESS
        Return viFindNext(findList, desc)
    End Function

    Public Function viFindNext(ByVal findList As Integer, ByVal desc As Text.StringBuilder) As Integer
        Dim found As Queue(Of String) = ObjectOf(Of Queue(Of String))(findList)
        If found Is Nothing Then Return VI_ERROR_INV_OBJECT
        If found.Count = 0 Then Return VI_ERROR_RSRC_NFOUND
        desc.Clear().Append(found.Dequeue())
        Return VI_SUCCESS
    End Function

    Public Function viOpen(ByVal sesn As Integer, ByVal name As String, ByVal mode As Integer, ByVal timeout As Integer, ByRef vi As Integer) As Integer
        Dim inst As Instrument = Nothing
        If Not Instruments.TryGetValue(name, inst) Then Return VI_ERROR_RSRC_NFOUND
        vi = NewHandle(New Session With {.Inst = inst})
        Return VI_SUCCESS
    End Function

    Public Function viClose(ByVal vi As Integer) As Integer
        Return If(Objects.Remove(vi), VI_SUCCESS, VI_ERROR_INV_OBJECT)
    End Function

    Public Function viSetAttribute(ByVal vi As Integer, ByVal attribute As Integer, ByVal value As Integer) As Integer
        Dim s As Session = ObjectOf(Of Session)(vi)
        If s Is Nothing Then Return VI_ERROR_INV_OBJECT
        s.Attributes(attribute) = value
        Return VI_SUCCESS
    End Function

    ''' <summary>
    ''' Messages end at LF. Other control characters are dropped.
    ''' </summary>
    Public Function viWrite(ByVal vi As Integer, ByVal buf() As Byte, ByVal count As Integer, ByRef retCount As Integer) As Integer
        Dim s As Session = ObjectOf(Of Session)(vi)
        If s Is Nothing Then Return VI_ERROR_INV_OBJECT
        retCount = Math.Min(count, buf.Length)
        For i As Integer = 0 To retCount - 1
            If buf(i) = 10 Then
                s.Inst.Execute(s.Inst.Input.Trim())
                s.Inst.Input = ""
            ElseIf buf(i) >= 32 Then
                s.Inst.Input &= ChrW(buf(i))
            End If
        Next
        Return VI_SUCCESS
    End Function

    ''' <summary>
    ''' Reads the oldest reply with its LF, at most count bytes of it. With no reply waiting it
    ''' times out at once.
    ''' </summary>
    Public Function viRead(ByVal vi As Integer, ByVal buf() As Byte, ByVal count As Integer, ByRef retCount As Integer) As Integer
        Dim s As Session = ObjectOf(Of Session)(vi)
        If s Is Nothing Then Return VI_ERROR_INV_OBJECT
        retCount = 0
        If s.Inst.Replies.Count = 0 Then Return VI_ERROR_TMO
        Dim reply() As Byte = Text.Encoding.ASCII.GetBytes(s.Inst.Replies.Dequeue() & vbLf)
        retCount = Math.Min(Math.Min(count, buf.Length), reply.Length)
        Array.Copy(reply, buf, retCount)
        Return VI_SUCCESS
    End Function

    Public Function viStatusDesc(ByVal vi As Integer, ByVal status As Integer, ByVal desc As Text.StringBuilder) As Integer
        Dim text As String = "Unknown status code. "
        Select Case status
            Case VI_SUCCESS : text = "Operation completed successfully. "
            Case VI_ERROR_INV_OBJECT : text = "Invalid session or object reference. "
            Case VI_ERROR_RSRC_NFOUND : text = "Resource not found. "
            Case VI_ERROR_TMO : text = "Timeout expired before the operation completed. "
        End Select
        desc.Clear().Append(text)
        Return VI_SUCCESS
    End Function
End Module
