Friend Module GlobalRegistry
    ''' <summary>
    ''' Opens the product's key HKEY_CURRENT_USER\Software\super_category\ProductRegistryKey for writing.
    ''' </summary>
    ''' <returns>The key, or Nothing when it is missing</returns>
    Friend Function OpenRegistry() As Microsoft.Win32.RegistryKey
        Return Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\" & super_category & "\" & ProductRegistryKey, True)
    End Function
End Module
