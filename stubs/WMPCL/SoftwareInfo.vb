' Stand-in for the maker's shared library WMPCL: the program's name and company, read from the
' assembly information of the program that calls it.
Imports System.Reflection
Imports System.Runtime.CompilerServices

Public Class SoftwareInfo
  Public Shared ReadOnly Property CompanyName As String
    <MethodImpl(MethodImplOptions.NoInlining)>
    Get
      Return GetAttribute(Of AssemblyCompanyAttribute)(If(Assembly.GetEntryAssembly(), Assembly.GetCallingAssembly())).Company
    End Get
  End Property

  ''' <summary>
  ''' The HKCU subkey that holds the program's settings: "Software\company\product".
  ''' </summary>
  Public Shared ReadOnly Property SubProgramRegistryConfigKey As String
    <MethodImpl(MethodImplOptions.NoInlining)>
    Get
      Dim program = If(Assembly.GetEntryAssembly(), Assembly.GetCallingAssembly())
      Return $"Software\{GetAttribute(Of AssemblyCompanyAttribute)(program).Company}\{GetAttribute(Of AssemblyProductAttribute)(program).Product}"
    End Get
  End Property

  Private Shared Function GetAttribute(Of T As Attribute)(program As Assembly) As T
    Return CType(Attribute.GetCustomAttribute(program, GetType(T)), T)
  End Function
End Class
