Imports Microsoft.Win32

Partial Public NotInheritable Class RegistrySettings
    ''' <summary>
    ''' A setting stored directly under Software\Dormetro\SecAttr (035's base key: HKLM, else HKCU);
    ''' defaultValue when it is not set.
    ''' </summary>
    Public Shared Function GetRegistryValue(Of T)(name As String, defaultValue As T) As T
        Const path = "Software\Dormetro\SecAttr"
        Dim key = If(Registry.LocalMachine.OpenSubKey(path), Registry.CurrentUser.OpenSubKey(path))
        If key Is Nothing Then Return defaultValue
        Using key
            Dim value = key.GetValue(name)
            If value Is Nothing Then Return defaultValue
            Return CType(Convert.ChangeType(value, GetType(T)), T)
        End Using
    End Function
End Class
