''' <summary>
''' Stand-in for the instrument: a two-channel arbitrary function generator that speaks the text
''' commands AFG200 sends (see the README). It reads commands on standard input and answers on
''' standard output; start.sh and test.sh put it behind a pseudo-terminal linked as /dev/ttyUSB*.
''' Every set command changes its state, every query is answered from that state (the value last
''' set under that header, else the *RST default), and DATA:DAC / DATA:READ keep each channel's
''' waveform memory. The first argument, if any, is the model name that *IDN? reports.
''' </summary>
Module Instrument
    Private Model As String = "AFG-2225"
    Private Settings As New Dictionary(Of String, String)
    Private Memory As New Dictionary(Of String, Short())
    Private Output As IO.Stream

    ''' <summary>The *RST state, under the canonical headers of Canonical().</summary>
    Private ReadOnly Defaults As String(,) = {
        {"FUN", "SIN"}, {"FRE", "1000"}, {"AMP", "1"}, {"DCO", "0"}, {"PHA", "0"}, {"SQU:DCY", "50"},
        {"PUL:WID", "5E-05"}, {"RAM:SYM", "50"}, {"VOL:UNI", "VPP"}, {"AM:STA", "OFF"}, {"FM:STA", "OFF"},
        {"FSK:STA", "OFF"}, {"PM:STA", "OFF"}, {"SUM:STA", "OFF"}, {"AM:SOU", "INT"}, {"FM:SOU", "INT"},
        {"FSK:SOU", "INT"}, {"PM:SOU", "INT"}, {"SUM:SOU", "INT"}, {"AM:INT:FUN", "SIN"}, {"FM:INT:FUN", "SIN"},
        {"PM:INT:FUN", "SIN"}, {"SUM:INT:FUN", "SIN"}, {"AM:DEP", "100"}, {"AM:INT:FRE", "100"},
        {"FM:DEV", "100"}, {"FM:INT:FRE", "100"}, {"FSK:FRE", "100"}, {"FSK:INT:RAT", "10"}, {"PM:DEV", "180"},
        {"PM:INT:FRE", "100"}, {"SUM:AMP", "50"}, {"SUM:INT:FRE", "100"}, {"SWE:STA", "OFF"},
        {"FRE:STA", "100"}, {"FRE:STO", "1000"}, {"SWE:TIM", "1"}, {"SWE:SOU", "IMM"}, {"SWE:SPA", "LIN"},
        {"MAR:FRE", "550"}, {"MAR", "OFF"}, {"BUR:STA", "OFF"}, {"BUR:TRI:SOU", "IMM"}, {"BUR:NCY", "1"},
        {"BUR:PHA", "0"}, {"BUR:INT:PER", "0.01"}, {"BUR:TRI:DEL", "0"}, {"FRE:COU:MOD", "OFF"},
        {"AMP:COU:STA", "OFF"}, {"TRA", "OFF"}, {"ARB:RAT", "200000000"}}
    ''' <summary>Per-output defaults, for OUTP1 and OUTP2.</summary>
    Private ReadOnly OutputDefaults As String(,) = {{"", "OFF"}, {":LOA", "DEF"}, {":SYN:MOD", "CARR"}, {":SYN:POL", "NORM"}}
    ''' <summary>Long forms of the mnemonics, answered in their short form.</summary>
    Private ReadOnly ShortForms As String(,) = {
        {"SINUSOID", "SIN"}, {"SINE", "SIN"}, {"SQUARE", "SQU"}, {"PULSE", "PULS"}, {"NOISE", "NOIS"}, {"ARB", "USER"},
        {"TRIANGLE", "TRI"}, {"IMMEDIATE", "IMM"}, {"MANUAL", "MAN"}, {"EXTERNAL", "EXT"}, {"INTERNAL", "INT"},
        {"LINEAR", "LIN"}, {"LOGARITHMIC", "LOG"}, {"NORMAL", "NORM"}, {"INVERTED", "INV"}, {"CARRIER", "CARR"},
        {"MARKER", "MARK"}, {"INFINITY", "INF"}, {"DEFAULT", "DEF"}}
    Private ReadOnly Limits As New Dictionary(Of String, String) From {{"AMP MAX", "10"}, {"AMP MIN", "0.001"}}

    Sub Main(ByVal args() As String)
        If args.Length > 0 Then Model = args(0)
        Reset()
        Dim input As IO.Stream = Console.OpenStandardInput()
        Output = Console.OpenStandardOutput()
        Dim pending As New List(Of Byte)
        Dim chunk(65535) As Byte
        Do
            Dim n As Integer = input.Read(chunk, 0, chunk.Length)
            If n <= 0 Then Exit Do
            pending.AddRange(chunk.Take(n))
            Do While TakeCommand(pending)
            Loop
        Loop
    End Sub

    Private Sub Reset()
        Settings.Clear()
        For ch As Integer = 1 To 2
            For i As Integer = 0 To Defaults.GetUpperBound(0)
                Settings("SOU" & ch & ":" & Defaults(i, 0)) = Defaults(i, 1)
            Next
            For i As Integer = 0 To OutputDefaults.GetUpperBound(0)
                Settings("OUT" & ch & OutputDefaults(i, 0)) = OutputDefaults(i, 1)
            Next
        Next
        Settings("OUT:SYN") = "OFF"
        Settings("OUT:SYN:SOU") = "CH1"
    End Sub

    ''' <summary>
    ''' Takes one whole command off the front of pending and carries it out; False when pending
    ''' does not yet hold a whole one. A DATA:DAC block (#, a digit d, d digits of length, the
    ''' bytes) may hold line ends, so it is read by its length.
    ''' </summary>
    Private Function TakeCommand(ByVal pending As List(Of Byte)) As Boolean
        Dim text As String = Text8(pending.ToArray())
        Dim hash As Integer = text.IndexOf("#")
        Dim lf As Integer = text.IndexOf(vbLf)
        If hash >= 0 And (lf < 0 Or hash < lf) And text.ToUpper.Contains("DATA:DAC") And text.Length > hash + 2 Then
            Dim digits As Integer = Val(text(hash + 1))
            If text.Length < hash + 2 + digits Then Return False
            Dim count As Integer = Val(text.Substring(hash + 2, digits))
            Dim start As Integer = hash + 2 + digits
            If pending.Count < start + count Then Return False
            Dim values(count \ 2 - 1) As Short
            For i As Integer = 0 To values.Length - 1
                values(i) = BitConverter.ToInt16(pending.ToArray(), start + 2 * i)
            Next
            WriteMemory(text.Substring(0, hash).TrimEnd(","c), values)
            Dim rest As Integer = start + count
            Do While rest < pending.Count AndAlso (pending(rest) = 13 Or pending(rest) = 10)
                rest += 1
            Loop
            pending.RemoveRange(0, rest)
            Return True
        End If
        If lf < 0 Then Return False
        pending.RemoveRange(0, lf + 1)
        For Each cmd As String In text.Substring(0, lf).Trim(vbCr, " "c).Split(";"c)
            Try
                If cmd.Trim <> "" Then Execute(cmd.Trim)
            Catch ex As Exception
                ' A malformed command is refused, as the instrument does, and changes nothing.
            End Try
        Next
        Return True
    End Function

    Private Function Text8(ByVal data() As Byte) As String
        Return Text.Encoding.GetEncoding(28591).GetString(data)
    End Function

    Private Sub Execute(ByVal cmd As String)
        Dim space As Integer = cmd.IndexOf(" "c)
        Dim header As String = If(space < 0, cmd, cmd.Substring(0, space))
        Dim arg As String = If(space < 0, "", cmd.Substring(space + 1).Trim)
        Dim query As Boolean = header.EndsWith("?")
        header = header.TrimEnd("?"c).ToUpper
        Select Case header
            Case "*IDN"
                Reply("MAKER," & Model & ",SN0001,V1.00")
            Case "*OPC"
                Reply("1")
            Case "*RST"
                Reset()
            Case "*CLS", "SOUR1", "SOUR2", "SOURCE1", "SOURCE2"
            Case Else
                Dim key As String = Canonical(header)
                Dim limit As String = key.Substring(key.IndexOf(":") + 1) & " " & arg.ToUpper
                If key.EndsWith(":DAT:DAC") Then
                    WriteMemory(cmd, Nothing)
                ElseIf key.EndsWith(":DAT:REA") Then
                    ReadMemory(key, arg)
                ElseIf query And Limits.ContainsKey(limit) Then
                    Reply(Limits(limit))
                ElseIf query Then
                    Reply(Answer(If(Settings.ContainsKey(key), Settings(key), "0")))
                ElseIf arg <> "" Or Not Settings.ContainsKey(key) Then
                    ' A setting sent without its value is refused (missing parameter) and keeps
                    ' what it holds; a bare command, such as a manual trigger, is kept empty.
                    Settings(key) = arg
                End If
        End Select
    End Sub

    ''' <summary>
    ''' One key for every spelling of a header: each node cut to its first three letters, upper
    ''' case, with its channel number kept (SOURce1:AMPLitude, sour1:amp -> SOU1:AMP). A header
    ''' without SOURce or OUTPut at its head belongs to source 1, and a bare SOURce is source 1.
    ''' </summary>
    Private Function Canonical(ByVal header As String) As String
        Dim nodes As New List(Of String)
        For Each node As String In header.TrimStart(":"c).Split(":"c)
            Dim word As String = node.TrimEnd("0123456789".ToCharArray)
            ' SUM has no long form, so a longer node (SUMM) is a header the instrument refuses.
            If word.Length > 3 And word.StartsWith("SUM") Then Throw New ArgumentException("unknown header " & header)
            nodes.Add(Left(word, 3) & node.Substring(word.Length))
        Next
        If nodes(0) = "SOU" Then nodes(0) = "SOU1"
        If Not nodes(0).StartsWith("SOU") And Not nodes(0).StartsWith("OUT") Then nodes.Insert(0, "SOU1")
        Return String.Join(":", nodes)
    End Function

    ''' <summary>A stored value as the instrument answers it: ON/OFF as 1/0, mnemonics short.</summary>
    Private Function Answer(ByVal value As String) As String
        Dim v As String = value.ToUpper
        If v = "ON" Then Return "1"
        If v = "OFF" Then Return "0"
        For i As Integer = 0 To ShortForms.GetUpperBound(0)
            If v = ShortForms(i, 0) Then Return ShortForms(i, 1)
        Next
        Return If(IsNumeric(v), value, v)
    End Function

    ''' <summary>
    ''' DATA:DAC VOLATILE,addr,v0,v1,... (text), or with the values given (binary block): stores
    ''' them from addr on in the memory of the header's source.
    ''' </summary>
    Private Sub WriteMemory(ByVal cmd As String, ByVal values() As Short)
        Dim parts() As String = cmd.Substring(cmd.IndexOf(" "c) + 1).Split(","c)
        Dim address As Integer = Val(parts(1))
        If values Is Nothing Then
            values = parts.Skip(2).Select(Function(p) CShort(Val(p))).ToArray()
        End If
        Dim mem() As Short = Channel(Canonical(cmd.Substring(0, cmd.IndexOf(" "c)).ToUpper))
        For i As Integer = 0 To values.Length - 1
            If address + i < mem.Length Then mem(address + i) = values(i)
        Next
    End Sub

    ''' <summary>DATA:READ start,count: 2*count raw bytes, signed 16-bit little-endian.</summary>
    Private Sub ReadMemory(ByVal key As String, ByVal arg As String)
        Dim parts() As String = arg.Split(","c)
        Dim start As Integer = Val(parts(0))
        Dim count As Integer = Val(parts(1))
        Dim mem() As Short = Channel(key)
        Dim data(2 * count - 1) As Byte
        For i As Integer = 0 To count - 1
            If start + i < mem.Length Then BitConverter.GetBytes(mem(start + i)).CopyTo(data, 2 * i)
        Next
        Output.Write(data, 0, data.Length)
        Output.Flush()
    End Sub

    Private Function Channel(ByVal key As String) As Short()
        Dim source As String = key.Split(":"c)(0)
        If Not Memory.ContainsKey(source) Then Memory(source) = New Short(1048575) {}
        Return Memory(source)
    End Function

    Private Sub Reply(ByVal text As String)
        Dim data() As Byte = System.Text.Encoding.ASCII.GetBytes(text & vbCrLf)
        Output.Write(data, 0, data.Length)
        Output.Flush()
    End Sub
End Module
