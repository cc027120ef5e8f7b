' Stand-in for Windows' net.exe (its user and localgroup commands), which is not here. It makes no
' real account: it keeps the local accounts under HKLM\SAM\Users\<name> of Mono's emulated registry,
' each with BlankPassword, FullName, Active and Groups. The registry seed in stubs/registry holds
' the Guest account, inactive, as a fresh Windows has it. It refuses what net refuses, with net's
' error numbers and a non-zero exit.
Imports Microsoft.Win32

Module Net
    Function Main(ByVal args() As String) As Integer
        Dim users As RegistryKey = Registry.LocalMachine.CreateSubKey("SAM\Users")
        Dim command As String = LCase(args(0))
        Dim name As String = args(If(command = "localgroup", 2, 1))
        Dim account As RegistryKey = users.OpenSubKey(name, True)
        If command = "user" AndAlso LCase(args(args.Length - 1)) = "/add" Then
            If account IsNot Nothing Then Return Fail(2224, "The account already exists.")
            account = users.CreateSubKey(name)
            account.SetValue("BlankPassword", 1)
            account.SetValue("FullName", "")
            account.SetValue("Active", 1)
            account.SetValue("Groups", New String() {"Users"})
        ElseIf account Is Nothing Then
            Return Fail(2221, "The user name could not be found.")
        ElseIf command = "localgroup" AndAlso LCase(args(3)) = "/delete" Then
            Dim groups As New List(Of String)(CType(account.GetValue("Groups"), String()))
            Dim index As Integer = groups.FindIndex(Function(group) LCase(group) = LCase(args(1)))
            If index < 0 Then Return Fail(1377, "The specified account name is not a member of the group.")
            groups.RemoveAt(index)
            account.SetValue("Groups", groups.ToArray())
        End If
        If command = "user" Then
            If args.Length > 2 AndAlso Not args(2).StartsWith("/") Then account.SetValue("BlankPassword", If(args(2) <> "", 0, 1))
            For Each arg As String In args
                If LCase(arg).StartsWith("/fullname:") Then account.SetValue("FullName", arg.Substring(10))
                If LCase(arg).StartsWith("/active:") Then account.SetValue("Active", If(LCase(arg) = "/active:yes", 1, 0))
            Next
        End If
        account.Flush()
        Console.WriteLine("The command completed successfully.")
        Return 0
    End Function

    Function Fail(ByVal code As Integer, ByVal message As String) As Integer
        Console.WriteLine("System error " & code & " has occurred." & vbCrLf & vbCrLf & message)
        Return 2
    End Function
End Module
