' Stand-in for Windows' sc.exe, the service control tool, which is not here. It runs no service:
' it keeps each service where Windows keeps it, in HKLM\System\CurrentControlSet\Services\<name>
' of Mono's emulated registry (Start, ImagePath, DependOnService), and its running state in the
' value State there. A service deleted while it runs is marked (DeleteFlag) and goes once it
' stops, as on Windows. It refuses what sc refuses, with sc's error numbers and a non-zero exit.
Imports Microsoft.Win32

Module Sc
    Function Main(ByVal args() As String) As Integer
        Dim command As String = LCase(args(0))
        Dim name As String = args(1)
        Dim options As New Dictionary(Of String, String)
        For i As Integer = 2 To args.Length - 2 Step 2
            options(LCase(args(i))) = args(i + 1)
        Next
        Dim startType As Integer = 3
        If options.ContainsKey("start=") Then
            startType = Array.IndexOf(New String() {"boot", "system", "auto", "demand", "disabled"}, LCase(options("start=")))
            If startType < 0 Then
                Console.WriteLine("ERROR:  Invalid start= field: " & options("start="))
                Return 87
            End If
        End If
        Dim services As RegistryKey = Registry.LocalMachine.CreateSubKey("System\CurrentControlSet\Services")
        Dim service As RegistryKey = services.OpenSubKey(name, True)
        If command = "create" Then
            If service IsNot Nothing Then Return Fail("CreateService", 1073, "The specified service already exists.")
            service = services.CreateSubKey(name)
            service.SetValue("ImagePath", options("binpath="))
            service.SetValue("DependOnService", Split(options("depend="), "/"))
            service.SetValue("Start", startType)
            service.SetValue("State", "STOPPED")
            Console.WriteLine("[SC] CreateService SUCCESS")
        ElseIf service Is Nothing Then
            Return Fail("OpenService", 1060, "The specified service does not exist as an installed service.")
        ElseIf command = "config" Then
            service.SetValue("Start", startType)
            Console.WriteLine("[SC] ChangeServiceConfig SUCCESS")
        ElseIf command = "start" AndAlso service.GetValue("Start") = 4 Then
            Return Fail("StartService", 1058, "The service cannot be started, either because it is disabled or because it has no enabled devices associated with it.")
        ElseIf command = "start" OrElse command = "stop" Then
            service.SetValue("State", If(command = "start", "RUNNING", "STOPPED"))
            Console.WriteLine("SERVICE_NAME: " & name & vbCrLf & "        STATE              : " & service.GetValue("State"))
        ElseIf command = "delete" Then
            service.SetValue("DeleteFlag", 1)
            Console.WriteLine("[SC] DeleteService SUCCESS")
        End If
        If service.GetValue("DeleteFlag") = 1 AndAlso service.GetValue("State") = "STOPPED" Then
            service.Close()
            services.DeleteSubKeyTree(name)
            Return 0
        End If
        service.Flush()
        Return 0
    End Function

    Function Fail(ByVal operation As String, ByVal code As Integer, ByVal message As String) As Integer
        Console.WriteLine("[SC] " & operation & " FAILED " & code & ":" & vbCrLf & vbCrLf & message)
        Return code
    End Function
End Module
