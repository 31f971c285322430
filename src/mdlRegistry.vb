Imports Microsoft.Win32

''' <summary>
''' All three functions map the hive value to its root key the same way.
''' </summary>
Module mdlRegistry

    'Creates a new key under the given 'SubKeyName' in the given hive.
    'Returns True, if successful.
    'Otherwise returns False.
    Public Function CreateNewKey(ByVal ParentKeyHive As RegistryHive, _
                ByVal SubKeyName As String) As Boolean

        Dim key As RegistryKey
        Dim subKey As RegistryKey

        Try
            'Assign the root key according to the given hive.

            Select Case ParentKeyHive

                Case RegistryHive.ClassesRoot
                    key = Registry.ClassesRoot
                Case RegistryHive.CurrentConfig
                    key = Registry.CurrentConfig
                Case RegistryHive.CurrentUser
                    key = Registry.CurrentUser
                Case RegistryHive.DynData
                    key = Registry.DynData
                Case RegistryHive.LocalMachine
                    key = Registry.LocalMachine
                Case RegistryHive.PerformanceData
                    key = Registry.PerformanceData
                Case RegistryHive.Users
                    key = Registry.Users

            End Select

            'Create the key.
            subKey = key.OpenSubKey(SubKeyName, True)

            If subKey Is Nothing Then
                subKey = key.CreateSubKey(SubKeyName)
            End If

            ' True whether the key already existed or was just created.
            CreateNewKey = True

        Catch

            ' Any exception gives False, such as access denied on LocalMachine without elevated
            ' rights.
            CreateNewKey = False

        End Try

    End Function

    'Sets the given 'Value' on the given 'ValueName' under given 'SubKeyName' key.
    Public Function SetKeyValue(ByVal ParentKeyHive As RegistryHive, ByVal SubKeyName As String, _
                            ByVal ValueName As String, ByVal Value As Object)

        Dim key As RegistryKey
        Dim subKey As RegistryKey

        ' Declared with no return type and never assigned, so callers always receive Nothing.
        ' Every exception is swallowed.
        Try

            'Assign the root key according to the given hive.

            Select Case ParentKeyHive

                Case RegistryHive.ClassesRoot
                    key = Registry.ClassesRoot
                Case RegistryHive.CurrentConfig
                    key = Registry.CurrentConfig
                Case RegistryHive.CurrentUser
                    key = Registry.CurrentUser
                Case RegistryHive.DynData
                    key = Registry.DynData
                Case RegistryHive.LocalMachine
                    key = Registry.LocalMachine
                Case RegistryHive.PerformanceData
                    key = Registry.PerformanceData
                Case RegistryHive.Users
                    key = Registry.Users

            End Select

            'Set the Value.
            subKey = key.OpenSubKey(SubKeyName, True)

            If subKey Is Nothing Then
                subKey = key.CreateSubKey(SubKeyName)
            End If

            ' The registry value kind follows the runtime type of Value, for example Integer is
            ' stored as DWord and String as String.
            subKey.SetValue(ValueName, Value)

        Catch

        End Try

    End Function

    'Gets the value on the given 'ValueName' under the given 'SubKeyName' key.
    Public Function QueryValue(ByVal ParentKeyHive As RegistryHive, _
            ByVal SubKeyName As String, ByVal ValueName As String)
        Dim key As RegistryKey
        Dim subKey As RegistryKey
        Dim Value As Object

        Try

            'Assign the root key according to the given hive.

            Select Case ParentKeyHive

                Case RegistryHive.ClassesRoot
                    key = Registry.ClassesRoot
                Case RegistryHive.CurrentConfig
                    key = Registry.CurrentConfig
                Case RegistryHive.CurrentUser
                    key = Registry.CurrentUser
                Case RegistryHive.DynData
                    key = Registry.DynData
                Case RegistryHive.LocalMachine
                    key = Registry.LocalMachine
                Case RegistryHive.PerformanceData
                    key = Registry.PerformanceData
                Case RegistryHive.Users
                    key = Registry.Users

            End Select

            'Reads the Value.
            subKey = key.OpenSubKey(SubKeyName, False)
            ' The key is opened for reading only, so a key the user cannot write is still read.
            If subKey Is Nothing Then
                ' Nothing is returned for a missing key, a missing value or any error.
                Return Value
            Else
                Value = subKey.GetValue(ValueName)
                subKey.Close()
            End If

        Catch
            Return Value

        End Try

        Return Value

    End Function


End Module
