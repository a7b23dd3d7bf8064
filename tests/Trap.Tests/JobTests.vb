Imports System.Drawing

''' <summary>
''' One test a job: Trap.exe started as Jw_cad starts it, its form used through X, and then what it
''' wrote or showed read back.
''' </summary>
Public Class JobTests
    Private Shared ReadOnly Section As String = Desktop.Picked(100, "hp1 0 0", "hp2 0 2000")

    <Fact>
    Public Sub PlanDrawingPlacesTheChosenPartTurnedAtThePickedPoint()
        Using d As New Desktop("1", Desktop.Picked(100, "hp1 1000 500"))
            d.Choose(Desktop.Width, 1)
            d.Choose(Desktop.Colour, 1)
            d.Choose(Desktop.Angle, 4)
            d.Click("実　行")
            Assert.True(d.Exited())
            ' 350H.TXT turned 90 degrees about (1000,500) and moved there, in colour 2.
            Assert.Equal({"lc2", "lt1", "1000 325 850 325", "850 325 850 675", "850 675 1000 675"}, d.Lines("jwc_temp.txt"))
        End Using
    End Sub

    <Fact>
    Public Sub SectionDrawingStepsCountPlusOnePartsFromTheLowerEnd()
        Using d As New Desktop("2", Section)
            ' Length, top gap, spacing x count and lower end as proposed.
            Assert.True(d.Has("2,000") And d.Has("100") And d.Has("1,500"))
            d.Choose(Desktop.Width, 0)
            d.Choose(Desktop.Colour, 0)
            d.Choose(Desktop.Angle, 0)
            d.Click("実　行")
            Assert.True(d.Exited())
            Dim expected As New List(Of String)
            For y = 400 To 1900 Step 300
                expected.AddRange({"lc1", "lt1", $"-150 {y + 11} 150 {y + 11}", $"-150 {y - 11} 150 {y - 11}", $"ci -150 {y} 11", $"ci 150 {y} 11"})
            Next
            Assert.Equal(expected, d.Lines("jwc_temp.txt"))
        End Using
    End Sub

    <Fact>
    Public Sub ChangingTheCountRecomputesTheTopGapAndShowsItRedUnder100()
        Using d As New Desktop("2", Section)
            Assert.NotEqual(Color.Red.ToArgb(), d.PixelAt("100", 1, 1).ToArgb())
            ' The count box, which shows no text to X, is right of its "x".
            d.Click("x", 30, 5)
            d.Keys("Up")
            Assert.True(d.WaitFor("-200") And d.Has("1,800"))
            Assert.Equal(Color.Red.ToArgb(), d.PixelAt("-200", 1, 1).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub TheLowerEndBoxTakesDigitsOnly()
        Using d As New Desktop("2", Section)
            ' The box, which shows no text to X, is above and to the right of 基点１.
            d.Click("基点１", 130, -35)
            d.Keys("End", "BackSpace", "BackSpace", "BackSpace")
            d.TypeText("a3-5/x0")
            ' Only 350 is taken: 2000 - 350 - 300 x 5 = 150.
            Assert.True(d.WaitFor("150"))
        End Using
    End Sub

    <Fact>
    Public Sub RunWithoutChoicesShowsAMessageAndWritesNothing()
        Using d As New Desktop("2", Section)
            d.Click("実　行")
            Assert.True(d.WaitFor("OK"))
            d.Click("OK")
            Assert.True(d.WaitFor("OK", shown:=False) And d.Has("実　行"))
            Assert.Equal(Section, d.Read("jwc_temp.txt"))
        End Using
    End Sub

    <Fact>
    Public Sub CancelClosesAndWritesNothing()
        Using d As New Desktop("1", Desktop.Picked(100, "hp1 0 0"))
            d.Click("中　止")
            Assert.True(d.Exited())
            Assert.Equal(Desktop.Picked(100, "hp1 0 0"), d.Read("jwc_temp.txt"))
            Assert.False(File.Exists(Path.Combine(d.Folder, "trap.dat")))
        End Using
    End Sub

    <Fact>
    Public Sub ChoicesAreReadFromTrapDatAndWrittenBackAfterRun()
        Dim remembered = Sub(folder As String) File.WriteAllText(Path.Combine(folder, "trap.dat"), "タラップ" & vbCrLf & "2" & vbCrLf & "1" & vbCrLf & "4" & vbCrLf)
        Using d As New Desktop("1", Desktop.Picked(100, "hp1 1000 500"), remembered)
            d.Click("実　行")
            Assert.True(d.Exited())
            ' 400H.TXT in colour 2, turned 90 degrees, as remembered.
            Assert.Equal({"lc2", "lt1", "1000 300 850 300", "850 300 850 700", "850 700 1000 700"}, d.Lines("jwc_temp.txt"))
            Assert.Equal({Desktop.Title, "2", "1", "4"}, d.Lines("trap.dat").Select(Function(l) l.Trim()))
        End Using
    End Sub

    <Fact>
    Public Sub StartChecksEndTheProgramWhenItCannotGoOnAndAStartWithoutModeDrawsNothing()
        ' No jwc_temp.txt.
        Using d As New Desktop("1", Nothing)
            d.Click("OK")
            Assert.True(d.Exited())
        End Using
        ' Layer group scale 1/20: the question, answered No.
        Using d As New Desktop("2", Desktop.Picked(20, "hp1 0 0", "hp2 0 2000"))
            d.Click("No")
            Assert.True(d.Exited())
            Assert.Equal(Desktop.Picked(20, "hp1 0 0", "hp2 0 2000"), d.Read("jwc_temp.txt"))
        End Using
        ' The chosen part file is missing.
        Using d As New Desktop("1", Desktop.Picked(100, "hp1 0 0"), Sub(folder) File.Delete(Path.Combine(folder, "300H.TXT")))
            d.Choose(Desktop.Width, 0)
            d.Choose(Desktop.Colour, 0)
            d.Choose(Desktop.Angle, 0)
            d.Click("実　行")
            d.Click("OK")
            Assert.True(d.Exited())
            Assert.Equal(Desktop.Picked(100, "hp1 0 0"), d.Read("jwc_temp.txt"))
        End Using
        ' No mode: the form opens all the same, and 実行 writes nothing.
        Using d As New Desktop("", Desktop.Picked(100, "hp1 0 0"))
            d.Choose(Desktop.Colour, 0)
            d.Choose(Desktop.Angle, 0)
            d.Click("実　行")
            Assert.True(d.Has("実　行"))
            Assert.Equal(Desktop.Picked(100, "hp1 0 0"), d.Read("jwc_temp.txt"))
        End Using
    End Sub

    <Fact>
    Public Sub ThePenColourFromJwCadsRegistryColoursTheLineColourBox()
        Dim installed = Sub(folder As String)
                            Dim jw = Path.Combine(folder, ".mono", "registry", "CurrentUser", "software", "jw_cad", "jw_win")
                            Dim values = Sub(key As String, xml As String)
                                             Directory.CreateDirectory(Path.Combine(jw, key))
                                             File.WriteAllText(Path.Combine(jw, key, "values.xml"), "<values>" & xml & "</values>")
                                         End Sub
                            ' Colour 2 is "ff": padded to 0000ff, low byte red.
                            values("pen", "<value name=""Color02"" type=""string"">ff</value>")
                            values("sunpo", "<value name=""SENColor"" type=""string"">3</value><value name=""HANARE"" type=""string"">1.5</value>")
                            values("font", "<value name=""SUNPO"" type=""string"">MS Gothic</value>")
                        End Sub
        Using d As New Desktop("1", Desktop.Picked(100, "hp1 0 0"), installed)
            d.Choose(Desktop.Colour, 1)
            d.Keys("Tab")
            Assert.Equal(Color.Red.ToArgb(), d.PixelAt(Desktop.Colour.Item1, 5, 30).ToArgb())
        End Using
    End Sub
End Class
