''' <summary>
''' Returns the straight-line distance between two points, using a plain absolute difference when
''' they share an X or Y coordinate.
''' </summary>
Module kyori

	Public Function Kyori(ByVal dblTargetX1 As Double, _
 ByVal dblTargetY1 As Double, _
 ByVal dblTargetX2 As Double, _
 ByVal dblTargetY2 As Double) As Double

		If dblTargetX1 = dblTargetX2 Then
			Return Math.Abs(dblTargetY1 - dblTargetY2)
		ElseIf dblTargetY1 = dblTargetY2 Then
			Return Math.Abs(dblTargetX1 - dblTargetX2)
		Else
			Return Math.Sqrt((dblTargetX2 - dblTargetX1) ^ 2 + (dblTargetY2 - dblTargetY1) ^ 2)
		End If

	End Function

End Module
