''' <summary>
''' Supplies 1-based Left, Right and Mid helpers over String.Substring that clamp over-long lengths
''' and return an empty string when the start lies past the end.
''' </summary>
Public Class VBStrings
    'Rightメソッド
    Public Shared Function Right(ByVal stTarget As String, ByVal iLength As Integer) As String
 
        If iLength <= stTarget.Length Then
            ' Takes the last iLength characters, so Right("abcd", 2) gives "cd".
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
 
    End Function
 
    'Leftメソッド
    Public Shared Function Left(ByVal stTarget As String, ByVal iLength As Integer) As String
 
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
 
    End Function
 
    '１つ目のMidメソッド
    Public Shared Function Mid(ByVal stTarget As String, ByVal iStart As Integer) As String
 
        If iStart <= stTarget.Length Then
            ' iStart is 1-based, so one is subtracted before calling Substring; Mid("abc", 2)
            ' gives "bc".
            Return stTarget.Substring(iStart - 1)
        Else
            Return String.Empty
        End If
 
    End Function
 
    '２つ目のMidメソッド
    Public Shared Function Mid(ByVal stTarget As String, ByVal iStart As Integer, ByVal iLength As Integer) As String
 
        If iStart <= stTarget.Length Then
            ' Clamps to the end: Mid("abcd", 3, 5) finds 3+5-1=7 greater than 4 and returns "cd".
            If (iStart + iLength - 1) <= stTarget.Length Then
                Return stTarget.Substring(iStart - 1, iLength)
            Else
                Return stTarget.Substring(iStart - 1)
            End If
        Else
            Return String.Empty
        End If
 
    End Function
 
End Class
