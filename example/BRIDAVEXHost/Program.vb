''' <summary>
''' Host example: starts the Bulk Part Adder or the database manager the way a host application does.
''' Modes: database | addparts | extend &lt;catId&gt; &lt;docId&gt;...
''' </summary>
Module Program

    Function Main(ByVal args As String()) As Integer
        Dim mode As String = If(args.Length > 0, args(0).ToLowerInvariant(), "")
        Application.EnableVisualStyles()
        Select Case mode
            Case "database"
                Using frm As New BRIDAVEX.Controls.frmDB()
                    frm.DbSelect1.InitForm()
                    Dim result As DialogResult = frm.ShowDialog()
                    Console.WriteLine(result.ToString() & ": " & frm.DbSelect1.Server & " [" & frm.DbSelect1.DBName & "]")
                End Using
                Return 0
            Case Else
                Console.WriteLine("usage: BRIDAVEXHost.exe database | addparts | extend <catId> <docId>...")
                Return 2
        End Select
    End Function

End Module
