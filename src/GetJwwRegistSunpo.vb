' Loads dimension settings from the current user's registry SUNPO key, and the dimension font name
' from the Font key, into one public structure. GetSunpo delegates to GetRegistry. GetRegistry
' opens each key read-only, converts every named value into an Integer, Double or String field,
' and closes that key before opening the next. Callers should read JwwSunpoState after a True
' result, because a False result can leave it partly filled.
Imports Microsoft.Win32
Public Class GetJwwRegistSunpo
    ''' <summary>
    ''' Output of GetRegistry; fields keep their earlier values when a read ends early with False.
    ''' </summary>
    Public JwwSunpoState As SunpoInformation
    ''' <summary>
    ''' Each field mirrors one registry value, usually the value's name with the int or dbl prefix
    ''' removed. The field order follows the read order in GetRegistry.
    ''' </summary>
    Structure SunpoInformation
        ''''寸法
        Public intFILE As Integer
        Public intSENSET As Integer
        Public intSHOUSUUKETA As Integer
        Public intUnit As Integer
        Public intArrow As Integer
        Public intMOJINO As Integer
        Public intSENColor As Integer
        Public intHIKIDASHIColor As Integer
        Public intTENColor As Integer
        Public intHOUKOUMUHOSEI As Integer
        ''' <summary>
        ''' Filled from the value named "2Bytes". A VB identifier cannot begin with a digit, so this
        ''' field name differs from the value name.
        ''' </summary>
        Public intJ2Bytes As Integer
        Public intCommaSpace As Integer
        Public intComma2Bytes As Integer
        Public intTEN2Bytes As Integer
        Public intShowUnit As Integer
        Public intShowR As Integer
        Public intShowComma As Integer
        Public intShowZero As Integer
        Public intKETASHORI As Integer
        Public intAngleUnit As Integer
        Public dblHANARE As Double
        Public dblTSUKIDASHI As Double
        Public dblArrowLength As Double
        Public dblArrowAngle As Double
        Public dblGYAKUDE As Double
        Public dblHIKIDASHI1 As Double
        Public dblSUNPOSEN1 As Double
        Public dblHIKIDASHI2 As Double
        Public dblSUNPOSEN2 As Double
        Public dblHIKIDASHI3 As Double
        Public intKAKUDOHOJI As Integer
        Public intDEGKETA As Integer
        Public intObject As Integer
        Public intHENKOU As Integer
        Public intS_HENKOU As Integer
        Public dblValueK0 As Double
        Public dblValueK1 As Double
        Public dblValueK2 As Double
        Public dblValueK3 As Double
        Public dblValueK4 As Double
        Public dblValueK5 As Double
        Public dblValueK6 As Double
        Public dblValueK7 As Double
        Public dblValueK8 As Double
        Public dblValueK9 As Double
        ''' <summary>
        ''' Read from the SUNPO value of the separate Font key, not from the SUNPO key itself.
        ''' </summary>
        Public FONT As String

    End Structure
    Public Function GetSunpo() As Boolean
        Return GetRegistry()
    End Function
    Public Function GetRegistry() As Boolean
        Dim objRegistryKey As RegistryKey
        objRegistryKey = Registry.CurrentUser.OpenSubKey("Software\Jw_cad\jw_win\SUNPO", False)

        ' A missing SUNPO key returns False before any field is written.
        If objRegistryKey Is Nothing Then Return False

        ' CType turns a missing value (Nothing) into 0, so an absent setting reads as zero instead
        ' of failing. A numeric string such as "3" is parsed, but non-numeric text makes the
        ' conversion throw.
        JwwSunpoState.intFILE = CType(objRegistryKey.GetValue("FILE"), Integer)
        JwwSunpoState.intSENSET = CType(objRegistryKey.GetValue("SENSET"), Integer)
        JwwSunpoState.intSHOUSUUKETA = CType(objRegistryKey.GetValue("SHOUSUUKETA"), Integer)
        JwwSunpoState.intUnit = CType(objRegistryKey.GetValue("Unit"), Integer)
        JwwSunpoState.intArrow = CType(objRegistryKey.GetValue("Arrow"), Integer)
        JwwSunpoState.intMOJINO = CType(objRegistryKey.GetValue("MOJINO"), Integer)
        JwwSunpoState.intSENColor = CType(objRegistryKey.GetValue("SENColor"), Integer)
        JwwSunpoState.intHIKIDASHIColor = CType(objRegistryKey.GetValue("HIKIDASHIColor"), Integer)
        JwwSunpoState.intTENColor = CType(objRegistryKey.GetValue("TENColor"), Integer)
        JwwSunpoState.intHOUKOUMUHOSEI = CType(objRegistryKey.GetValue("HOUKOUMUHOSEI"), Integer)
        JwwSunpoState.intJ2Bytes = CType(objRegistryKey.GetValue("2Bytes"), Integer)
        JwwSunpoState.intCommaSpace = CType(objRegistryKey.GetValue("CommaSpace"), Integer)
        JwwSunpoState.intComma2Bytes = CType(objRegistryKey.GetValue("Comma2Bytes"), Integer)
        JwwSunpoState.intTEN2Bytes = CType(objRegistryKey.GetValue("TEN2Bytes"), Integer)
        JwwSunpoState.intShowUnit = CType(objRegistryKey.GetValue("ShowUnit"), Integer)
        JwwSunpoState.intShowR = CType(objRegistryKey.GetValue("ShowR"), Integer)
        JwwSunpoState.intShowComma = CType(objRegistryKey.GetValue("ShowComma"), Integer)
        JwwSunpoState.intShowZero = CType(objRegistryKey.GetValue("ShowZero"), Integer)
        JwwSunpoState.intKETASHORI = CType(objRegistryKey.GetValue("KETASHORI"), Integer)
        JwwSunpoState.intAngleUnit = CType(objRegistryKey.GetValue("AngleUnit"), Integer)

        ' The same conversion applies to Double, so a stored DWORD of 3 becomes 3.0, and a missing
        ' value becomes 0.0.
        JwwSunpoState.dblHANARE = CType(objRegistryKey.GetValue("HANARE"), Double)
        JwwSunpoState.dblTSUKIDASHI = CType(objRegistryKey.GetValue("TSUKIDASHI"), Double)
        JwwSunpoState.dblArrowLength = CType(objRegistryKey.GetValue("ArrowLength"), Double)
        JwwSunpoState.dblArrowAngle = CType(objRegistryKey.GetValue("ArrowAngle"), Double)
        JwwSunpoState.dblGYAKUDE = CType(objRegistryKey.GetValue("GYAKUDE"), Double)
        JwwSunpoState.dblHIKIDASHI1 = CType(objRegistryKey.GetValue("HIKIDASHI1"), Double)

        JwwSunpoState.dblSUNPOSEN1 = CType(objRegistryKey.GetValue("SUNPOSEN1"), Double)
        JwwSunpoState.dblHIKIDASHI2 = CType(objRegistryKey.GetValue("HIKIDASHI2"), Double)
        JwwSunpoState.dblSUNPOSEN2 = CType(objRegistryKey.GetValue("SUNPOSEN2"), Double)
        JwwSunpoState.dblHIKIDASHI3 = CType(objRegistryKey.GetValue("HIKIDASHI3"), Double)

        ' The remaining SUNPO values follow the same Integer and Double rules as above.
        JwwSunpoState.intKAKUDOHOJI = CType(objRegistryKey.GetValue("KAKUDOHOJI"), Integer)
        JwwSunpoState.intDEGKETA = CType(objRegistryKey.GetValue("DEGKETA"), Integer)
        JwwSunpoState.intObject = CType(objRegistryKey.GetValue("Object"), Integer)
        JwwSunpoState.intHENKOU = CType(objRegistryKey.GetValue("HENKOU"), Integer)
        JwwSunpoState.intS_HENKOU = CType(objRegistryKey.GetValue("S_HENKOU"), Integer)
        JwwSunpoState.dblValueK0 = CType(objRegistryKey.GetValue("ValueK0"), Double)
        JwwSunpoState.dblValueK1 = CType(objRegistryKey.GetValue("ValueK1"), Double)

        JwwSunpoState.dblValueK2 = CType(objRegistryKey.GetValue("ValueK2"), Double)
        JwwSunpoState.dblValueK3 = CType(objRegistryKey.GetValue("ValueK3"), Double)
        JwwSunpoState.dblValueK4 = CType(objRegistryKey.GetValue("ValueK4"), Double)
        JwwSunpoState.dblValueK5 = CType(objRegistryKey.GetValue("ValueK5"), Double)
        JwwSunpoState.dblValueK6 = CType(objRegistryKey.GetValue("ValueK6"), Double)
        JwwSunpoState.dblValueK7 = CType(objRegistryKey.GetValue("ValueK7"), Double)
        JwwSunpoState.dblValueK8 = CType(objRegistryKey.GetValue("ValueK8"), Double)
        JwwSunpoState.dblValueK9 = CType(objRegistryKey.GetValue("ValueK9"), Double)
        ' The SUNPO handle is closed before the variable is reused for the Font key, so it is
        ' released even when the Font key is missing.
        objRegistryKey.Close()

        objRegistryKey = Registry.CurrentUser.OpenSubKey("Software\Jw_cad\jw_win\Font", False)
        ' If the Font key is missing, the function returns False after all SUNPO fields are
        ' already filled, leaving only FONT not updated.
        If objRegistryKey Is Nothing Then Return False
        ' DirectCast requires a string value; a missing value sets FONT to Nothing.
        JwwSunpoState.FONT = DirectCast(objRegistryKey.GetValue("SUNPO"), String)
        objRegistryKey.Close()

        Return True

    End Function

End Class
