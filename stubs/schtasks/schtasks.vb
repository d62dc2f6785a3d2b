' Stand-in for schtasks.exe, the Windows Task Scheduler's command-line tool, which this host does not
' have. It schedules nothing: it appends the arguments it is given, one to a line after a line with
' the time, to scheduled_tasks.txt beside itself, so the task asked for can be read back, and
' answers as schtasks does when a task is created.
Imports System.IO

Module schtasks

    Function Main(ByVal args() As String) As Integer
        Dim record As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "scheduled_tasks.txt")
        Dim lines As New List(Of String)
        lines.Add("# " & Now.ToString("yyyy-MM-dd HH:mm:ss"))
        lines.AddRange(args)
        lines.Add("")
        File.AppendAllLines(record, lines)

        Dim taskName As String = ""
        For i As Integer = 0 To args.Length - 2
            If args(i).ToLower = "/tn" Then taskName = args(i + 1)
        Next
        Console.WriteLine("SUCCESS: The scheduled task """ & taskName & """ has successfully been created.")
        Return 0
    End Function

End Module
