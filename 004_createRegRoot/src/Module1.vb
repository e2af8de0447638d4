''' <summary>
''' Registers one shell context-menu handler for all files and for folders by creating a key in each
''' HKEY_CLASSES_ROOT handler list and setting its default value to the same class ID.
''' </summary>
Module Module1

    Sub main()

        Dim t1Reg As Microsoft.Win32.RegistryKey
        ' CreateSubKey also creates missing parent keys and opens an existing key, so a repeat run
        ' still succeeds.
        t1Reg = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey("*\shellex\ContextMenuHandlers\MelsaNorRC")
        t1Reg.Close()

        ' Opens the registry key for writing.
        t1Reg = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("*\shellex\ContextMenuHandlers\MelsaNorRC", True)
        ' An empty value name writes the key's default value.
        t1Reg.SetValue("", "{CC37296A-C80E-4743-8565-2610FD77A045}")
        t1Reg.Close()

        Dim t2Reg As Microsoft.Win32.RegistryKey
        ' Same two steps as above, for folders.
        t2Reg = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey("Directory\shellex\ContextMenuHandlers\MelsaNorRC")
        t2Reg.Close()

        t2Reg = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("Directory\shellex\ContextMenuHandlers\MelsaNorRC", True)
        t2Reg.SetValue("", "{CC37296A-C80E-4743-8565-2610FD77A045}")
        t2Reg.Close()

    End Sub

End Module
