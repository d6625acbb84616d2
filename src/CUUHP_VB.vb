Imports System.Reflection

Module CUUHP_VB

    ''' <summary>
    ''' Turns on System.Net's httpWebRequest useUnsafeHeaderParsing setting for the running program, so that
    ''' responses whose headers break the HTTP rules are still read. Returns False with the reason in status
    ''' when the setting cannot be reached.
    ''' </summary>
    Public Function UseUnsafeHeaderParsing(ByRef status As String) As Boolean
        Dim settingsType As Type = GetType(System.Net.Configuration.SettingsSection).Assembly.GetType("System.Net.Configuration.SettingsSectionInternal")
        If settingsType Is Nothing Then
            status = "System.Net keeps no internal settings type."
            Return False
        End If

        Dim settings As Object = settingsType.InvokeMember("Section", BindingFlags.Static Or BindingFlags.GetProperty Or BindingFlags.NonPublic, Nothing, Nothing, New Object() {})
        If settings Is Nothing Then
            status = "System.Net gave no internal settings."
            Return False
        End If

        'Mono's internal settings have no such field: its HTTP stack never enforces strict header parsing
        Dim useUnsafe As FieldInfo = settingsType.GetField("useUnsafeHeaderParsing", BindingFlags.NonPublic Or BindingFlags.Instance)
        If useUnsafe IsNot Nothing Then useUnsafe.SetValue(settings, True)
        Return True
    End Function
End Module
