''' <summary>
''' The status reply that the display, the busy checks and the limits rest on, for each controller
''' family, read from a line whose replies the test sets.
''' </summary>
Public Class StatusTests

    ''' <summary>
    ''' Any family other than "shot" gets the TECH class. Both are opened on a fresh SerialPort
    ''' aimed at the scripted line, and the test fails at once if Open does not succeed.
    ''' </summary>
    Private Shared Function Connect(family As String, line As ScriptedLine) As clsStageControlBase
        Dim port As New IO.Ports.SerialPort()
        Dim stage As clsStageControlBase
        If family = "shot" Then stage = New clsStageControlSHOT(port) Else stage = New clsStageControlTECH(port)
        stage.PortName = line.Device
        Assert.True(stage.Open())
        Return stage
    End Function

    ''' <summary>A two-axis reply in each family's layout.</summary>
    Private Shared Function Reply(family As String, x As Integer, y As Integer, limitX As Char, limitY As Char, busy As Char) As String
        ' Numbers are signed and zero-padded to 9 digits for shot and 8 for fc, so -1234 under
        ' shot becomes "-000001234".
        Dim width As Integer = If(family = "shot", 9, 8)
        Dim field = Function(v As Integer) If(v < 0, "-", "+") & Math.Abs(v).ToString().PadLeft(width, "0"c)
        If family = "shot" Then
            ' Shot packs both axes' limits into one character: W for both, L for X only, M for Y
            ' only, K for neither.
            Dim both As Char = If(limitX = "H"c, If(limitY = "H"c, "W"c, "L"c), If(limitY = "H"c, "M"c, "K"c))
            Return $"{field(x)},{field(y)},K,{both},{busy}"
        End If
        ' Fc reports each axis separately, C or K for X and W or M for Y. The busy flag follows a
        ' space in the eighth field.
        Dim fx As Char = If(limitX = "H"c, "C"c, "K"c), fy As Char = If(limitY = "H"c, "W"c, "M"c)
        Return $"{field(x)},{field(y)},K,{fx},{fy},K,K, {busy}"
    End Function

    <Theory>
    <InlineData("shot", "N"c, "N"c)>
    <InlineData("shot", "H"c, "N"c)>
    <InlineData("shot", "N"c, "H"c)>
    <InlineData("shot", "H"c, "H"c)>
    <InlineData("fc", "H"c, "N"c)>
    <InlineData("fc", "N"c, "H"c)>
    Public Sub PositionsLimitsAndBusyComeFromTheStatusReply(family As String, limitX As Char, limitY As Char)
        Using line As New ScriptedLine()
            Dim stage = Connect(family, line)
            ' Two replies are queued, one for each UpdateStatus call. The first is busy with
            ' limits set, and the second is ready at 7,0 with none.
            line.Reply(Reply(family, -1234, 56789, limitX, limitY, "B"c), Reply(family, 7, 0, "N"c, "N"c, "R"c))
            Assert.True(stage.UpdateStatus())
            Assert.Equal("Q:", line.Received.Last())
            Assert.Equal(-1234, stage.GetPositionPulse(1))
            Assert.Equal(56789, stage.GetPositionPulse(2))
            ' A hardware limit is read as 2 and no limit as 0.
            Assert.Equal(If(limitX = "H"c, 2, 0), stage.GetLimitSignal(1))
            Assert.Equal(If(limitY = "H"c, 2, 0), stage.GetLimitSignal(2))
            Assert.True(stage.IsBusy)
            Assert.True(stage.UpdateStatus())
            Assert.Equal(7, stage.GetPositionPulse(1))
            Assert.Equal(0, stage.GetLimitSignal(1))
            Assert.False(stage.IsBusy)
            stage.Close()
        End Using
    End Sub

    <Theory>
    <InlineData("shot")>
    <InlineData("fc")>
    Public Sub APositionOnTheStrokeLimitIsASoftLimit(family As String)
        Using line As New ScriptedLine()
            Dim stage = Connect(family, line)
            ' The default limits, 99999999 pulses of 100 nm, read without overflow.
            Assert.Equal(9999.9999, stage.GetStrokeLimitMaxMillimeter(1), 6)
            ' 99999999 pulses of 100 nm give 9999.9999 mm, and -99999999 pulses give -9999999.9
            ' µm.
            Assert.Equal(-9999999.9, stage.GetStrokeLimitMinMicrometer(2), 3)
            stage.SetStrokeLimitMaxPulse(1, 5000)
            stage.SetStrokeLimitMinPulse(2, -3000)
            line.Reply(Reply(family, 5000, -3000, "N"c, "N"c, "R"c))
            Assert.True(stage.UpdateStatus())
            ' A position exactly on a stroke limit yields 1, the soft-limit value, as opposed to 2
            ' for a hardware limit.
            Assert.Equal(1, stage.GetLimitSignal(1))
            Assert.Equal(1, stage.GetLimitSignal(2))
            stage.Close()
        End Using
    End Sub

    <Theory>
    <InlineData("shot", "+      12,+      34")>
    <InlineData("shot", "+   12x34,+      34,K,K,R")>
    <InlineData("fc", "+    1234,+    5678,K,K,K")>
    <InlineData("fc", "?????????,+    5678,K,K,K,K,K, R")>
    <InlineData("shot", Nothing)>
    <InlineData("fc", Nothing)>
    Public Sub AShortGarbledOrMissingReplyFailsWithAMessage(family As String, answer As String)
        Using line As New ScriptedLine()
            Dim stage = Connect(family, line)
            ' The cases are too few fields, a non-digit in a number, a field cut short, and
            ' question marks. Nothing queues no reply, so the read gets no answer at all.
            If answer IsNot Nothing Then line.Reply(answer)
            Assert.False(stage.UpdateStatus())
            ' Every failing case must leave an explanation, not just a False.
            Assert.False(String.IsNullOrEmpty(stage.LastErrorMessage))
            stage.Close()
        End Using
    End Sub
End Class
