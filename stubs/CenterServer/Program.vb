' Stand-in for the center server (which can't be had) that the client's center interfaces post
' to: "CenterServer.exe PORT DATA_FOLDER" listens on http://127.0.0.1:PORT/ until its input
' ends. Each reply is computed from the request and the data folder (see CenterHost). An input line
' "usb UPLOAD_FOLDER USB_FOLDER" answers a client's offline upload packages as a USB package.
Module Program

    Function Main(args As String()) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("使い方: CenterServer.exe PORT DATA_FOLDER")
            Return 2
        End If
        Using host As New CenterHost(Integer.Parse(args(0)), args(1))
            Console.WriteLine("center stand-in on http://127.0.0.1:" & args(0) & "/ data " & IO.Path.GetFullPath(args(1)))
            Dim line = Console.ReadLine()
            Do While line IsNot Nothing
                Dim words = line.Split(" "c)
                If words.Length = 3 AndAlso words(0) = "usb" Then Console.WriteLine(host.MakeUsbPackage(words(1), words(2)))
                line = Console.ReadLine()
            Loop
        End Using
        Return 0
    End Function

End Module
