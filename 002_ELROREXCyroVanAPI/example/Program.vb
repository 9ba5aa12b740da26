' Connects to a local dispatch server on the port given first, with the API key given second, logs
' in, prints the user and the active task, and closes; each call blocks on Result.
Imports ELROREX.CyroVan.API

Module Program
    Sub Main(args As String())
        Dim conn As New ServerCommunication.APIConnection(args(1), Function() Threading.Tasks.Task.FromResult(""), "127.0.0.1", CInt(args(0)))
        conn.Connect()
        Console.WriteLine("Login: " & conn.Login().Result.ToString())
        Console.WriteLine("User: " & conn.GetWhoAmI().Result.Result.User.FormatName)
        Dim task = conn.GetActTask().Result
        Console.WriteLine("Task: " & task.VisibleID & " " & task.FreightWeight & " kg " & task.Freight.Name & " " & task.StartCity.Name & " -> " & task.DestCity.Name)
        conn.ExitConnection()
    End Sub
End Module
