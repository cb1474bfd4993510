' Stand-in for OpenNETCF.Win32's Registry and RegistryKey (the device library is not to be had
' here): the members Trip Mate calls, handed on to Microsoft.Win32's registry.
Namespace OpenNETCF.Win32

    Public NotInheritable Class Registry
        Public Shared ReadOnly CurrentUser As New RegistryKey(Microsoft.Win32.Registry.CurrentUser)
    End Class

    Public Class RegistryKey
        Private ReadOnly m_key As Microsoft.Win32.RegistryKey

        Friend Sub New(ByVal key As Microsoft.Win32.RegistryKey)
            m_key = key
        End Sub

        Public Function OpenSubKey(ByVal name As String, ByVal writable As Boolean) As RegistryKey
            Dim key As Microsoft.Win32.RegistryKey = m_key.OpenSubKey(name, writable)
            If key Is Nothing Then Return Nothing
            Return New RegistryKey(key)
        End Function

        Public Function CreateSubKey(ByVal name As String) As RegistryKey
            Return New RegistryKey(m_key.CreateSubKey(name))
        End Function

        Public Function GetValue(ByVal name As String, ByVal defaultValue As Object) As Object
            Return m_key.GetValue(name, defaultValue)
        End Function

        Public Sub SetValue(ByVal name As String, ByVal value As Object)
            m_key.SetValue(name, value)
        End Sub

        Public Sub Close()
            m_key.Close()
        End Sub
    End Class

End Namespace
