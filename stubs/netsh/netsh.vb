' Stand-in for Windows' netsh.exe, which is not here. It opens no port: it keeps each firewall rule
' that it is asked to add, under HKLM\System\CurrentControlSet\Services\SharedAccess\Parameters\
' FirewallPolicy\FirewallRules of Mono's emulated registry, one value a rule holding its name and
' program, deletes the rules of a name on request, and refuses any other command as netsh does.
Imports Microsoft.Win32

Module Netsh
    Function Main(ByVal args() As String) As Integer
        Dim command As String = Join(args, " ")
        Dim name As String = Nothing
        Dim program As String = Nothing
        Dim deleting As Boolean = LCase(command).StartsWith("advfirewall firewall delete rule ")
        If deleting OrElse LCase(command).StartsWith("advfirewall firewall add rule ") Then
            For Each arg As String In args
                If LCase(arg).StartsWith("name=") Then name = arg.Substring(5)
                If LCase(arg).StartsWith("program=") Then program = arg.Substring(8)
            Next
        ElseIf LCase(command).StartsWith("firewall add allowedprogram ") AndAlso args.Length >= 5 Then
            program = args(3)
            name = args(4)
        End If
        If name Is Nothing OrElse (program Is Nothing AndAlso Not deleting) Then
            Console.WriteLine("The following command was not found: " & command & ".")
            Return 1
        End If
        Dim rules As RegistryKey = Registry.LocalMachine.CreateSubKey("System\CurrentControlSet\Services\SharedAccess\Parameters\FirewallPolicy\FirewallRules")
        If deleting Then
            Dim deleted As Integer = 0
            For Each rule As String In rules.GetValueNames()
                If rules.GetValue(rule).ToString().Contains("|Name=" & name & "|") Then
                    rules.DeleteValue(rule)
                    deleted += 1
                End If
            Next
            rules.Flush()
            If deleted = 0 Then
                Console.WriteLine("No rules match the specified criteria.")
                Return 1
            End If
            Console.WriteLine("Deleted " & deleted & " rule(s)." & vbCrLf & "Ok.")
            Return 0
        End If
        rules.SetValue("{" & Guid.NewGuid().ToString() & "}", "v2.10|Action=Allow|Active=TRUE|Dir=In|App=" & program & "|Name=" & name & "|")
        rules.Flush()
        Console.WriteLine("Ok.")
        Return 0
    End Function
End Module
