''' <summary>
''' Rotates a point about a pivot by an angle in degrees, overwriting the caller's target
''' coordinates with the rotated ones.
''' </summary>
Module Rotation

	Public Sub MojiRotation(ByVal dblKiten_X As Double, _
 ByVal dblKiten_Y As Double, _
 ByRef dblTarget_X As Double, _
 ByRef dblTarget_Y As Double, _
 ByVal dblKakudo As Double)

		Dim dblBaseX As Double
		Dim dblBaseY As Double

		dblBaseX = dblTarget_X - dblKiten_X
		dblBaseY = dblTarget_Y - dblKiten_Y

		'移動先の座標を求める
		dblTarget_X = (Math.Cos(dblKakudo * Math.PI / 180) * dblBaseX) - (Math.Sin(dblKakudo * Math.PI / 180) * dblBaseY) + dblKiten_X
		' Uses the saved offsets, not the already updated X; pivot (0,0) and target (1,0) at 90
		' degrees give about (0,1).
		dblTarget_Y = (Math.Sin(dblKakudo * Math.PI / 180) * dblBaseX) + (Math.Cos(dblKakudo * Math.PI / 180) * dblBaseY) + dblKiten_Y

	End Sub

End Module
