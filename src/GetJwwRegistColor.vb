' Reads ten pen color strings from the current user's registry Pen key into a public structure.
' GetColor only delegates to GetRegistry, which opens the key read-only, copies each value into
' JwwColorType, then closes it. Callers should read JwwColorType only after a True result.
Imports Microsoft.Win32
Public Class GetJwwRegistColor
    ''' <summary>
    ''' Holds the strings from the last successful read; every field is Nothing until then.
    ''' </summary>
    Public JwwColorType As ColorInformation
    Structure ColorInformation
        Public strColor00 As String
        Public strColor01 As String
        Public strColor02 As String
        Public strColor03 As String
        Public strColor04 As String
        Public strColor05 As String
        Public strColor06 As String
        Public strColor07 As String
        Public strColor08 As String
        Public strColor09 As String
    End Structure
    Public Function GetColor() As Boolean
        Return GetRegistry()
    End Function
    Public Function GetRegistry() As Boolean
        Dim objRegistryKey As RegistryKey
        objRegistryKey = Registry.CurrentUser.OpenSubKey("Software\Jw_cad\jw_win\Pen", False)

        ' A missing Pen key returns False and leaves JwwColorType unchanged.
        If objRegistryKey Is Nothing Then Return False

        ' DirectCast gives Nothing for a missing value, but throws if the value was stored as a
        ' non-string registry type.
        JwwColorType.strColor00 = DirectCast(objRegistryKey.GetValue("Color00"), String)
        JwwColorType.strColor01 = DirectCast(objRegistryKey.GetValue("Color01"), String)
        JwwColorType.strColor02 = DirectCast(objRegistryKey.GetValue("Color02"), String)
        JwwColorType.strColor03 = DirectCast(objRegistryKey.GetValue("Color03"), String)
        JwwColorType.strColor04 = DirectCast(objRegistryKey.GetValue("Color04"), String)
        JwwColorType.strColor05 = DirectCast(objRegistryKey.GetValue("Color05"), String)
        JwwColorType.strColor06 = DirectCast(objRegistryKey.GetValue("Color06"), String)
        JwwColorType.strColor07 = DirectCast(objRegistryKey.GetValue("Color07"), String)
        JwwColorType.strColor08 = DirectCast(objRegistryKey.GetValue("Color08"), String)
        JwwColorType.strColor09 = DirectCast(objRegistryKey.GetValue("Color09"), String)
        objRegistryKey.Close()

        Return True
    End Function
End Class
