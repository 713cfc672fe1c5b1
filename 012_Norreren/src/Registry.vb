Public Class Registry

  ''' <summary>
  ''' Reads a value under the current user's application key. If that key is absent, the company
  ''' and product keys are created first.
  ''' </summary>
  Public Shared Function GetRegistry(ByVal defString As String, _
        ByVal defValue As String) As String
    Dim returnValue As String
    Dim regkey As Object

    regkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey( _
             AppInfo.RegPath, True)
    If regkey Is Nothing Then regkey = CreateAppKey(Microsoft.Win32.Registry.CurrentUser)
    Try
      ' A missing value makes GetValue return Nothing and ToString throw, and the Catch then
      ' returns defValue.
      returnValue = regkey.GetValue(defString).ToString    ' get the Value from the registry
    Catch ex As Exception
      returnValue = defValue    ' On errors return the defaultValue as the requested stored value
    Finally
      regkey.Close()
    End Try
    Return returnValue
  End Function

  ''' <summary>
  ''' OpenSubKey returns Nothing for a missing key, so the path is rebuilt level by level below
  ''' Software, each parent key closed once its child is made.
  ''' </summary>
  Private Shared Function CreateAppKey(ByVal root As Microsoft.Win32.RegistryKey) As Microsoft.Win32.RegistryKey
    Dim softwareKey As Microsoft.Win32.RegistryKey = root.OpenSubKey("Software", True)
    Dim companyKey As Microsoft.Win32.RegistryKey = softwareKey.CreateSubKey(AppInfo.RegPathCompany)
    softwareKey.Close()
    CreateAppKey = companyKey.CreateSubKey(AppInfo.RegPathProduct)
    companyKey.Close()
  End Function

  ''' <summary>
  ''' Same lookup under HKEY_LOCAL_MACHINE, but every read failure, including a missing value, is
  ''' also shown in a message box.
  ''' </summary>
  Public Shared Function GetRegistryHKLM(ByVal defString As String, ByVal defValue As String) As String
    Dim returnValue As String
    Dim regkey As Object

    regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(AppInfo.RegPath, False)
    Try
      If regkey Is Nothing Then regkey = CreateAppKey(Microsoft.Win32.Registry.LocalMachine)
      returnValue = regkey.GetValue(defString).ToString    ' get the Value from the registry
    Catch ex As Exception
      MessageBox.Show(ex.Message, AppInfo.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
      returnValue = defValue    ' On errors return the defaultValue as the requested stored value
    Finally
      If regkey IsNot Nothing Then regkey.Close()
    End Try
    Return returnValue
  End Function

  ''' <summary>
  ''' Never creates keys. Returns defaultValue for a missing key, a missing value or a read error.
  ''' </summary>
  Public Shared Function GetRegistryHKLM(ByVal keyRoot As String, ByVal keyName As String, ByVal defaultValue As String) As String

    Dim returnValue As Object
    Dim regkey As Object

    'Check basekey under Software
    regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(keyRoot, False)
    If regkey Is Nothing Then
      Return defaultValue
    Else
      Try
        returnValue = regkey.GetValue(keyName)   ' get the Value from the registry

        If returnValue Is Nothing Then
          Return defaultValue
        Else
          Return returnValue.ToString
        End If

      Catch ex As Exception
        Return defaultValue
      Finally
        regkey.Close()
      End Try
    End If
  End Function

  ''' <summary>
  ''' Only writes to an existing key. If the key is absent, the call fails and nothing is stored,
  ''' with no message.
  ''' </summary>
  Public Shared Sub SetRegistry(ByVal defString As String, ByVal defValue As String)
    Dim regkey As Object

    regkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(AppInfo.RegPath, True)
    Try
      regkey.SetValue(defString, defValue.ToString)    ' set the Value in the constants registry
    Catch ex As Exception
    Finally
      If regkey IsNot Nothing Then regkey.Close()
    End Try
  End Sub

  ''' <summary>
  ''' Returns Nothing, not an empty array, when keyRoot does not exist.
  ''' </summary>
  Public Shared Function GetSubKeysHKLM(ByVal keyRoot As String) As String()
    Dim regkey As Object

    regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(keyRoot, False)

    If regkey Is Nothing Then
      Return Nothing
    Else
      Return regkey.GetSubKeyNames
    End If
  End Function

End Class
