''' <summary>
''' Reflects a point in place through its ByRef arguments, using the horizontal line, the vertical
''' line, or both lines through the base point.
''' </summary>
Module Hanten
    Public Sub HantenModel(ByVal dblKitenX As Double, ByVal dblKitenY As Double, ByRef dblTarGetX As Double, ByRef dblTarGetY As Double, ByVal strMode As String)
        ' 反転処理をする(モデル用)
        '   dblKitenX(R) : X軸基点
        '   dblKitenY(R) : Y軸基点
        '   dblTarGetX(RW) : 反転座標点X軸
        '   dblTarGetY(RW) : 反転座標点Y軸
        '   strMode(R) : 反転モード　X-X軸対象,Y-Y軸対象,XY-XY軸対象

        Select Case StrConv(strMode, vbUpperCase)
            Case "X"    ' x軸対称
                dblTarGetX = dblTarGetX
                ' Example: base Y 2 and target Y 5 gives 2 - 3 = -1.
                dblTarGetY = dblKitenY - (dblTarGetY - dblKitenY)
            Case "Y"    ' y軸対称
                dblTarGetX = dblKitenX - (dblTarGetX - dblKitenX)
                dblTarGetY = dblTarGetY
            Case "XY"   ' x軸y軸対称
                ' XY applies both reflections, a 180-degree turn about the base point. The mode is
                ' uppercased first; any other mode leaves the point unchanged.
                Call HantenModel(dblKitenX, dblKitenY, dblTarGetX, dblTarGetY, "X")
                Call HantenModel(dblKitenX, dblKitenY, dblTarGetX, dblTarGetY, "Y")
        End Select
    End Sub
End Module
