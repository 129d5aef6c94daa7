' Stand-in for the maker's shared library WMPCL: string and DWORD 0/1 values under a registry key.
Imports Microsoft.Win32

Public Class OperateRegistry
  ''' <summary>
  ''' A missing key or value gives defaultValue.
  ''' </summary>
  Public Shared Function REG_SZ_GetValue(root As RegistryKey, subKey As String, name As String, defaultValue As String) As String
    Using key = root.OpenSubKey(subKey)
      If key Is Nothing Then Return defaultValue
      Return CStr(key.GetValue(name, defaultValue))
    End Using
  End Function

  Public Shared Sub REG_SZ_SetValue(root As RegistryKey, subKey As String, name As String, value As String, flag As Boolean)
    Using key = root.CreateSubKey(subKey)
      key.SetValue(name, value, RegistryValueKind.String)
    End Using
  End Sub

  Public Shared Function REG_DWORD_Boolean_GetValue(root As RegistryKey, subKey As String, name As String, defaultValue As Boolean, flag As Boolean) As Boolean
    Using key = root.OpenSubKey(subKey)
      If key Is Nothing Then Return defaultValue
      Return CInt(key.GetValue(name, If(defaultValue, 1, 0))) <> 0
    End Using
  End Function

  ''' <summary>
  ''' With deleteWhenFalse, False removes the value, so the getter falls back to its default.
  ''' </summary>
  Public Shared Sub REG_DWORD_Boolean_SetValue(root As RegistryKey, subKey As String, name As String, value As Boolean, deleteWhenFalse As Boolean, flag As Boolean)
    Using key = root.CreateSubKey(subKey)
      If deleteWhenFalse AndAlso Not value Then
        key.DeleteValue(name, False)
      Else
        key.SetValue(name, If(value, 1, 0), RegistryValueKind.DWord)
      End If
    End Using
  End Sub
End Class
