' Stand-in for the UCCNC host and its controller: the simulated 3-axis machine behind
' Plugininterface.Entry and the UC100 jog API. Not the real host. Positions change in real time
' while a move or a jog runs (worked out on each call from the clock); one lock guards everything,
' as the UI, worker threads and the host's loop thread call in at once.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Threading

Namespace Plugininterface

Friend NotInheritable Class SimMachine
    ''' <summary>The machine of the newest Entry; UC100 drives this one too.</summary>
    Friend Shared Current As New SimMachine()

    ''' <summary>Machine Z that m216 ("raise Z to safe Z") goes to.</summary>
    Friend Const SafeZ As Double = 0

    Private Class Move
        Friend Target() As Double
        Friend Speed As Double ' units/min
    End Class

    Private Shared ReadOnly Word As New Regex("([A-Z])\s*([-+]?\d*[.,]?\d+)", RegexOptions.IgnoreCase)
    Private Shared ReadOnly Axes() As Char = {"X"c, "Y"c, "Z"c}

    Private ReadOnly gate As New Object()
    Private ReadOnly clock As Stopwatch = Stopwatch.StartNew()
    Private lastT As Double
    ' Motion queued on an idle machine starts this late (s), as the controller takes it up on a
    ' later cycle: a caller reading the position right after Code still sees the start point.
    Private Const StartDelay As Double = 0.05
    Private holdUntil As Double
    Private ReadOnly pos(2) As Double          ' machine coordinates
    Private ReadOnly jogVel(2) As Double       ' units/min, signed
    Private ReadOnly offsets(5, 2) As Double   ' G54..G59
    Private wcs As Integer                     ' 0 = G54
    Private ReadOnly maxVel() As Double = {3000, 3000, 1500} ' fields 9, 24, 39
    Private feed As Double = 1000
    Private motion As Integer                  ' modal G0 / G1
    Private rotOn As Boolean, rotX As Double, rotY As Double, rotDeg As Double
    Private inReset As Boolean
    Private jogLed As Integer = 145
    Private stops As Integer
    Private ReadOnly moves As New Queue(Of Move)
    Private ReadOnly pending As New Dictionary(Of Integer, Double)

    ' ---- motion in real time (callers hold the lock) ----

    Private Sub Advance()
        Dim now As Double = clock.Elapsed.TotalSeconds
        Dim dt As Double = now - lastT
        If dt <= 0 Then Return
        For a As Integer = 0 To 2
            pos(a) += jogVel(a) / 60.0 * dt
        Next
        dt = now - Math.Max(lastT, holdUntil)
        lastT = now
        Do While dt > 0 AndAlso moves.Count > 0
            Dim m As Move = moves.Peek()
            Dim d As Double = Dist(pos, m.Target)
            Dim reach As Double = m.Speed / 60.0 * dt
            If reach >= d Then
                Array.Copy(m.Target, pos, 3)
                dt -= d / (m.Speed / 60.0)
                moves.Dequeue()
            Else
                For a As Integer = 0 To 2
                    pos(a) += (m.Target(a) - pos(a)) * reach / d
                Next
                dt = 0
            End If
        Loop
        If moves.Count = 0 Then Monitor.PulseAll(gate)
    End Sub

    Private Shared Function Dist(a() As Double, b() As Double) As Double
        Return Math.Sqrt((b(0) - a(0)) ^ 2 + (b(1) - a(1)) ^ 2 + (b(2) - a(2)) ^ 2)
    End Function

    ''' <summary>Where the queued motion ends (the current position when nothing is queued).</summary>
    Private Function Tail() As Double()
        Return CType(If(moves.Count > 0, moves.Last().Target, pos).Clone(), Double())
    End Function

    ''' <summary>The fastest feed (units/min) at which no axis exceeds its maximum velocity.</summary>
    Private Function RapidSpeed(a() As Double, b() As Double) As Double
        Dim d As Double = Dist(a, b), s As Double = Double.MaxValue
        For i As Integer = 0 To 2
            If b(i) <> a(i) Then s = Math.Min(s, maxVel(i) * d / Math.Abs(b(i) - a(i)))
        Next
        Return s
    End Function

    Private Sub Enqueue(target() As Double, speed As Double)
        If speed <= 0 OrElse Dist(Tail(), target) < 0.0000001 Then Return
        If moves.Count = 0 Then holdUntil = lastT + StartDelay
        moves.Enqueue(New Move With {.Target = target, .Speed = speed})
    End Sub

    ' ---- coordinates: machine = rotate(program, G68) + active work offset ----

    Private Function ToProgram(m() As Double) As Double()
        Dim p() As Double = {m(0) - offsets(wcs, 0), m(1) - offsets(wcs, 1), m(2) - offsets(wcs, 2)}
        If rotOn Then Rotate(p, -rotDeg)
        Return p
    End Function

    Private Function ToMachine(p() As Double) As Double()
        Dim w() As Double = CType(p.Clone(), Double())
        If rotOn Then Rotate(w, rotDeg)
        Return {w(0) + offsets(wcs, 0), w(1) + offsets(wcs, 1), w(2) + offsets(wcs, 2)}
    End Function

    Private Sub Rotate(v() As Double, deg As Double)
        Dim r As Double = deg * Math.PI / 180.0, dx As Double = v(0) - rotX, dy As Double = v(1) - rotY
        v(0) = rotX + dx * Math.Cos(r) - dy * Math.Sin(r)
        v(1) = rotY + dx * Math.Sin(r) + dy * Math.Cos(r)
    End Sub

    ' ---- what Entry and UC100 call ----

    ''' <summary>DRO value (program coordinates) of axis 0/1/2.</summary>
    Friend Function Position(axis As Integer) As Double
        SyncLock gate
            Advance()
            Return ToProgram(pos)(axis)
        End SyncLock
    End Function

    Friend Function IsMoving() As Boolean
        SyncLock gate
            Advance()
            Return moves.Count > 0 OrElse jogVel(0) <> 0 OrElse jogVel(1) <> 0 OrElse jogVel(2) <> 0
        End SyncLock
    End Function

    ''' <summary>Cycle stop: queued motion and jogs end now, and waiting Codesync calls return.</summary>
    Friend Sub [Stop]()
        SyncLock gate
            Advance()
            moves.Clear()
            Array.Clear(jogVel, 0, 3)
            stops += 1
            Monitor.PulseAll(gate)
        End SyncLock
    End Sub

    ''' <summary>Runs one G-code line; with wait, returns once its motion has ended or was stopped.</summary>
    Friend Sub RunLine(line As String, wait As Boolean)
        SyncLock gate
            Advance()
            Dim myStops As Integer = stops
            Execute(If(line, ""))
            If Not wait Then Return
            Do While moves.Count > 0 AndAlso stops = myStops
                Monitor.Wait(gate, 5)
                Advance()
            Loop
        End SyncLock
    End Sub

    ' F, G0, G1, G31 (a G1 here), G68 A B R, G69, M216; letters in either case, any spacing.
    Private Sub Execute(line As String)
        If inReset Then Return
        Dim words As New Dictionary(Of Char, Double)
        Dim gs As New List(Of Integer), ms As New List(Of Integer)
        For Each w As Match In Word.Matches(line)
            Dim letter As Char = Char.ToUpperInvariant(w.Groups(1).Value(0))
            Dim value As Double = Double.Parse(w.Groups(2).Value.Replace(","c, "."c), CultureInfo.InvariantCulture)
            If letter = "G"c Then
                gs.Add(CInt(value))
            ElseIf letter = "M"c Then
                ms.Add(CInt(value))
            Else
                words(letter) = value
            End If
        Next
        If words.ContainsKey("F"c) Then feed = words("F"c)
        For Each g As Integer In gs
            Select Case g
                Case 0, 1 : motion = g
                Case 31 : motion = 1
                Case 69 : rotOn = False
                Case 68
                    rotX = If(words.ContainsKey("A"c), words("A"c), 0)
                    rotY = If(words.ContainsKey("B"c), words("B"c), 0)
                    rotDeg = If(words.ContainsKey("R"c), words("R"c), 0)
                    rotOn = True
                    Return
            End Select
        Next
        Dim start() As Double = Tail()
        If ms.Contains(216) Then
            Dim up() As Double = CType(start.Clone(), Double())
            up(2) = SafeZ
            Enqueue(up, RapidSpeed(start, up))
            Return
        End If
        If Not (words.ContainsKey("X"c) OrElse words.ContainsKey("Y"c) OrElse words.ContainsKey("Z"c)) Then Return
        Dim p() As Double = ToProgram(start)
        For a As Integer = 0 To 2
            If words.ContainsKey(Axes(a)) Then p(a) = words(Axes(a))
        Next
        Dim target() As Double = ToMachine(p)
        Dim rapid As Double = RapidSpeed(start, target)
        Enqueue(target, If(motion = 0 OrElse feed <= 0, rapid, Math.Min(feed, rapid)))
    End Sub

    ''' <summary>Continuous jog at a percentage of the axis maximum velocity; 0 stops the axis.</summary>
    Friend Sub Jog(axis As Integer, negative As Boolean, percent As Double)
        SyncLock gate
            Advance()
            If inReset Then percent = 0
            jogVel(axis) = If(negative, -1, 1) * percent / 100.0 * maxVel(axis)
        End SyncLock
    End Sub

    ''' <summary>Relative move of distance × count on one axis.</summary>
    Friend Sub StepMove(axis As Integer, distance As Double, count As Integer, percent As Double, negative As Boolean)
        SyncLock gate
            Advance()
            If inReset Then Return
            Dim target() As Double = Tail()
            target(axis) += If(negative, -1, 1) * distance * count
            Enqueue(target, percent / 100.0 * maxVel(axis))
        End SyncLock
    End Sub

    Friend Function Led(n As Integer) As Boolean
        SyncLock gate
            Select Case n
                Case 25, 36, 217 : Return inReset
                Case 145, 146, 152, 153, 154 : Return n = jogLed
            End Select
            Return False ' 26 (motion fault), 268 (soft limit) and the rest stay off
        End SyncLock
    End Function

    Friend Sub Button(n As Integer)
        SyncLock gate
            Select Case n
                Case 118 To 123 : wcs = n - 118
                Case 144 ' E-stop: toggles reset; entering reset stops everything
                    inReset = Not inReset
                    If inReset Then [Stop]()
                Case 161 : jogLed = 145
                Case 162 : jogLed = 146
                Case 226 To 228 : jogLed = n - 74
            End Select
        End SyncLock
    End Sub

    Friend Function Modal(group As Integer) As Integer
        SyncLock gate
            If group = 12 Then Return 54 + wcs
            If group = 17 Then Return If(rotOn, 68, 69)
            Return 0
        End SyncLock
    End Function

    Friend Sub GetRotate(ByRef x As Double, ByRef y As Double, ByRef angle As Double)
        SyncLock gate
            x = rotX : y = rotY : angle = If(rotOn, rotDeg, 0)
        End SyncLock
    End Sub

    Friend Function FieldText(n As Integer) As String
        Select Case n
            Case 901 : Return "User: Stand-in user"
            Case 906 : Return "Serial number: 10000001"
        End Select
        Return FieldDouble(n).ToString(CultureInfo.InvariantCulture)
    End Function

    Friend Function FieldDouble(n As Integer) As Double
        Select Case n
            Case 9 : Return maxVel(0)
            Case 24 : Return maxVel(1)
            Case 39 : Return maxVel(2)
            Case 2897 To 2899 : Return Position(n - 2897)
        End Select
        Return 0
    End Function

    Friend Sub SetField(n As Integer, value As Double)
        SyncLock gate
            pending(n) = value
        End SyncLock
    End Sub

    ''' <summary>DRO fields 2897-2899: the active work offset shifts so the axis now reads the set value.</summary>
    Friend Sub ValidateField(n As Integer)
        SyncLock gate
            Advance()
            Dim value As Double
            If n < 2897 OrElse n > 2899 OrElse Not pending.TryGetValue(n, value) Then Return
            pending.Remove(n)
            Dim p() As Double = ToProgram(pos)
            p(n - 2897) = value
            If rotOn Then Rotate(p, rotDeg)
            For a As Integer = 0 To 2
                offsets(wcs, a) = pos(a) - p(a)
            Next
        End SyncLock
    End Sub

    ' Only the host's own jog buttons are disabled, and this machine has none: the UC100 jogs go on.
    Friend Sub DisableJog(disable As Boolean)
    End Sub

    Friend Sub Status(text As String)
        Console.WriteLine("UCCNC status: " & text)
    End Sub
End Class

End Namespace
