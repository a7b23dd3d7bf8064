''' <summary>jwc_tenp_read on files of Jw_cad's format that each test writes.</summary>
Public Class JwcTempReadTests
    Friend Shared Function Read(ParamArray lines As String()) As jwc_tenp_read
        Dim file = Path.GetTempFileName()
        Dim reader As New jwc_tenp_read
        Try
            IO.File.WriteAllText(file, String.Join(vbCrLf, lines) & vbCrLf)
            Assert.True(reader.Jwc_Temp_Get(file))
        Finally
            IO.File.Delete(file)
        End Try
        Return reader
    End Function

    <Fact>
    Public Sub SettingsBeforeTheHashAreDefaultsAndAfterItApplyToTheElementsThatFollow()
        Dim data = Read("hq", "hs 50 100 200 300", "lg2", "ly3", "lc1", "lt1", "hp1 10 20", "hp2 30 40", "#",
                        " 0 0 100 0", "lgA", "lc5", "lt2", " 0 0 0 50", "ci 10 0 5", "ci 0 0 20 0 90 1 30").JwcTempData
        With data.SudtHeader
            Assert.Equal("200", .strHs(Val("&H" & .strDefGlay) + 1))
            Assert.Equal({"30", "40"}, { .strHp(1, 2), .strHp(2, 2)})
        End With
        Assert.Equal(2, UBound(data.SudtSen))
        With data.SudtSen(1)
            Assert.Equal({2, 3, 1, 1}, {CInt(.shtGLayer), .shtLayer, .shtPenColor, .shtType})
            Assert.Equal({0.0, 0, 100, 0}, { .dblX1, .dblY1, .dblX2, .dblY2})
        End With
        With data.SudtSen(2)
            Assert.Equal({10, 3, 5, 2}, {CInt(.shtGLayer), .shtLayer, .shtPenColor, .shtType})
            Assert.Equal({0.0, 0, 0, 50}, { .dblX1, .dblY1, .dblX2, .dblY2})
        End With
        Assert.Equal(2, UBound(data.SudtEnko))
        With data.SudtEnko(1)
            Assert.Equal({1, 5, 2}, {CInt(.bytZenenFlag), .shtPenColor, .shtType})
            Assert.Equal({10.0, 0, 5}, { .dblX1, .dblY1, .dblHankei})
        End With
        With data.SudtEnko(2)
            Assert.Equal(0, .bytZenenFlag)
            Assert.Equal({0.0, 0, 20, 0, 90, 1, 30}, { .dblX1, .dblY1, .dblHankei, .dblS_kaku, .dblE_kaku, .dblHenpei, .dblKatamuki})
        End With
    End Sub

    <Fact>
    Public Sub AFileThatIsMissingOrDoesNotStartWithHqIsRefused()
        Dim file = Path.GetTempFileName()
        Try
            IO.File.WriteAllText(file, " hq" & vbCrLf & " 0 0 1 1" & vbCrLf)
            Assert.False(New jwc_tenp_read().Jwc_Temp_Get(file))
        Finally
            IO.File.Delete(file)
        End Try
        Assert.False(New jwc_tenp_read().Jwc_Temp_Get(file))
    End Sub

    <Fact>
    Public Sub TextsTakeAPresetSizeOrTheLongFormAndDimensionsPairALineWithItsText()
        ' The long form is the default; texts keep their spaces.
        Dim data = Read("hq", "hcw 2 3 4", "hch 5 6 7", "hcd 0 0.5 1", "hcc 1 2 3", "cn0 5 6 1 7", "#",
                        "ms1", " 0 0 100 0", "ch 50 5 20 0 ""1 000", "#",
                        "ch 1 2 3 4 ""d e", "cn2", "ch 10 20 30 0 ""abc", " 1 1 2 2").JwcTempData
        Assert.Equal(2, UBound(data.SudtMoji))
        With data.SudtMoji(2)
            Assert.Equal({3.0, 6, 0.5, 2}, { .dblWide, .dblHight, .dblKankaku, .shtColor})
            Assert.Equal({10.0, 20, 30, 0}, { .dblX1, .dblY1, .dbl_LX, .dbl_LY})
            Assert.Equal({"abc", "ch", "2"}, { .strString, .strMojiZoukusei, .strType})
        End With
        With data.SudtMoji(1)
            Assert.Equal({5.0, 6, 1, 7}, { .dblWide, .dblHight, .dblKankaku, .shtColor})
            Assert.Equal({"d e", "0"}, { .strString, .strType})
        End With
        ' After "ms" a line and the text after it make one dimension, until the next "#".
        Assert.Equal(1, UBound(data.SudtSunpou))
        Assert.Equal({0.0, 0, 100, 0}, {data.SudtSunpou(1).SudtSen.dblX1, data.SudtSunpou(1).SudtSen.dblY1, data.SudtSunpou(1).SudtSen.dblX2, data.SudtSunpou(1).SudtSen.dblY2})
        Assert.Equal({"1 000", "0"}, {data.SudtSunpou(1).SudtMoji.strString, data.SudtSunpou(1).SudtMoji.strType})
        Assert.Equal(5.0, data.SudtSunpou(1).SudtMoji.dblWide)
        Assert.Equal(1, UBound(data.SudtSen))
        Assert.Equal(2.0, data.SudtSen(1).dblY2)
    End Sub

    <Fact>
    Public Sub PointsAndSolidsTakeTheFieldsThatTheirRecordsCarry()
        ' A figure attribute line such as z1 goes before the records.
        Dim data = Read("hq", "pn2", "#", "z1", "pt 5 6", "pt 1 2 1.5 45 3",
                        "sl 0 0 10 0", "sl 0 0 10 0 10 10", "sl 0 0 10 0 10 10 0 10", "sc 1 2 3 4 5 6 7 8").JwcTempData
        Assert.Equal(2, UBound(data.Sudtten))
        With data.Sudtten(1)
            Assert.Equal({5.0, 6, 0, 2}, { .dblX1, .dblY1, .shtType, .shtPenColor})
        End With
        With data.Sudtten(2)
            Assert.Equal({1.0, 2, 1.5, 45, 3}, { .dblX1, .dblY1, .dblBairitsu, .dblKaitenKaku, .shtType})
        End With
        Assert.Equal({"sl2", "sl3", "sl4", "sc"}, data.SudtSolid.Skip(1).Select(Function(s) s.strSolidType))
        With data.SudtSolid(3)
            Assert.Equal({0.0, 0, 10, 0, 10, 10, 0, 10}, { .dblX1, .dblY1, .dblX2, .dblY2, .dblX3, .dblY3, .dblX4, .dblY4})
        End With
        Assert.Equal(8.0, data.SudtSolid(4).dblY4)
    End Sub

    <Fact>
    Public Sub LayerGroupsAndLayersTakeTheirProtectAndNames()
        Dim header = Read("hq", "lg2 1", "lgnGround", "lyA 2", "lynWalls", "lgF 0", "lgnTop").JwcTempData.SudtHeader
        Assert.Equal({0, 0, 1}, header.intGlayProtect.Take(3))
        Assert.Equal({"Ground", "Top"}, {header.strGlayName(2), header.strGlayName(15)})
        Assert.Equal(2, header.intLayProtect(2, 10))
        Assert.Equal("Walls", header.strLayName(2, 10))
    End Sub
End Class
