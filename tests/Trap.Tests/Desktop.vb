Imports System.Diagnostics
Imports System.Drawing
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading

' The tests that drive a window share one X display, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs Trap.exe as Jw_cad does: in a folder of its own holding the program, its part files and the
''' jwc_temp.txt that the test writes, with HOME there, so that Mono's registry is the test's own.
''' Its windows are found by their text through xwininfo and driven with xdotool.
''' </summary>
Public NotInheritable Class Desktop
    Implements IDisposable

    Public Const Title As String = "タラップ　ver1.0.0.1"
    ' Where the three choices are clicked, from a label beside each combo box.
    Public Shared ReadOnly Width As New Tuple(Of String, Integer, Integer)("●基点", -150, 2)
    Public Shared ReadOnly Colour As New Tuple(Of String, Integer, Integer)("線　　　　　色", 70, 30)
    Public Shared ReadOnly Angle As New Tuple(Of String, Integer, Integer)("角　　　　度", 10, 30)

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "trap-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly program As Process

    ''' <summary>jwc_temp.txt as Jw_cad writes it: every layer group at one scale, group 0 current.</summary>
    Public Shared Function Picked(scale As Integer, ParamArray points As String()) As String
        Return "hq" & vbLf & "hs" & String.Concat(Enumerable.Repeat(" " & scale, 16)) & vbLf & "lg0" & vbLf &
            String.Join(vbLf, points) & vbLf
    End Function

    Public Sub New(mode As String, jwcTemp As String, Optional prepare As Action(Of String) = Nothing)
        Directory.CreateDirectory(Folder)
        For Each f In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            Dim name = Path.GetFileName(f)
            If name.EndsWith(".TXT") OrElse name.StartsWith("Trap.exe") OrElse name.StartsWith("System.") Then
                File.Copy(f, Path.Combine(Folder, name))
            End If
        Next
        If jwcTemp IsNot Nothing Then File.WriteAllText(Path.Combine(Folder, "jwc_temp.txt"), jwcTemp)
        If prepare IsNot Nothing Then prepare(Folder)
        Dim start As New ProcessStartInfo("mono", "Trap.exe " & mode) With {.WorkingDirectory = Folder, .UseShellExecute = False}
        start.EnvironmentVariables("HOME") = Folder
        start.EnvironmentVariables("LANG") = "C.UTF-8"
        program = Process.Start(start)
        WaitFor(Title)
        Thread.Sleep(1000)
    End Sub

    Public Function Read(name As String) As String
        Return File.ReadAllText(Path.Combine(Folder, name))
    End Function

    ''' <summary>The non-empty lines of a file in the folder: the records of jwc_temp.txt, say.</summary>
    Public Function Lines(name As String) As String()
        Return Read(name).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>Each window's text and its place on the screen.</summary>
    Private Function Windows() As List(Of Tuple(Of String, Point))
        Dim found As New List(Of Tuple(Of String, Point))
        Dim line As New Regex("^\s*0x[0-9a-f]+ ""(.*)"": \(.*\)\s+\S+\s+\+(-?\d+)\+(-?\d+)$")
        For Each l In Shell("xwininfo", "-root -tree").Split(ChrW(10))
            Dim m = line.Match(l)
            If m.Success Then found.Add(Tuple.Create(m.Groups(1).Value, New Point(CInt(m.Groups(2).Value), CInt(m.Groups(3).Value))))
        Next
        Return found
    End Function

    Public Function Has(text As String) As Boolean
        Return Windows().Exists(Function(w) w.Item1 = text)
    End Function

    Public Function WaitFor(text As String, Optional shown As Boolean = True) As Boolean
        For i = 1 To 100
            If Has(text) = shown Then Return True
            Thread.Sleep(200)
        Next
        Return False
    End Function

    Private Function Place(text As String, dx As Integer, dy As Integer) As Point
        Assert.True(WaitFor(text), "no window shows " & text)
        Dim p = Windows().Find(Function(w) w.Item1 = text).Item2
        Return New Point(p.X + dx, p.Y + dy)
    End Function

    Public Sub Click(text As String, Optional dx As Integer = 5, Optional dy As Integer = 5)
        Dim p = Place(text, dx, dy)
        Shell("xdotool", $"mousemove {p.X} {p.Y} click 1")
        Thread.Sleep(500)
    End Sub

    Public Sub Keys(ParamArray names As String())
        Shell("xdotool", "key --delay 100 " & String.Join(" ", names))
        Thread.Sleep(500)
    End Sub

    Public Sub TypeText(text As String)
        Shell("xdotool", "type --delay 100 " & text)
        Thread.Sleep(500)
    End Sub

    ''' <summary>Picks the item at index in the combo box beside a label, as a user does with the keys.</summary>
    Public Sub Choose(combo As Tuple(Of String, Integer, Integer), index As Integer)
        Click(combo.Item1, combo.Item2, combo.Item3)
        Dim downs = Enumerable.Repeat("Down", index + 1).ToList()
        ' The angle box can be typed in, so its list stays shut; the others open theirs.
        If combo IsNot Angle Then downs.Add("Return")
        Keys(downs.ToArray())
    End Sub

    Public Function PixelAt(text As String, dx As Integer, dy As Integer) As Color
        Dim p = Place(text, dx, dy)
        Dim m = Regex.Match(Shell("import", $"-window root -crop 1x1+{p.X}+{p.Y} -depth 8 txt:-"), "\((\d+),(\d+),(\d+)")
        Return Color.FromArgb(CInt(m.Groups(1).Value), CInt(m.Groups(2).Value), CInt(m.Groups(3).Value))
    End Function

    Public Function Exited() As Boolean
        Return program.WaitForExit(15000)
    End Function

    Private Shared Function Shell(command As String, arguments As String) As String
        Dim start As New ProcessStartInfo(command, arguments) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Encoding.UTF8}
        start.EnvironmentVariables("LC_ALL") = "C.UTF-8"
        Using p = Process.Start(start)
            Dim output = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not program.HasExited Then program.Kill() : program.WaitForExit()
        WaitFor(Title, shown:=False)
        Directory.Delete(Folder, True)
    End Sub
End Class
