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
            Case "addparts"
                ConnectDB()
                Dim app As New BRIDAVEX.BulkPartAdder.BulkPartApp()
                PrintResult(app.AddParts(Nothing), app)
                Return 0
            Case "extend"
                ConnectDB()
                ' The category node as the host's category tree gives it, with the documents to extend.
                Dim cat As New BRIDAVEX.Document.Category(CInt(args(1)))
                Dim cnode As New BRIDAVEX.Base.CatNode(cat.Branch, cat.Specification, cat.ID, cat.GUIDVer.GUID, cat.Norma, cat.Catalog, cat.GUIDVer.Version.ToInteger)
                Dim app As New BRIDAVEX.BulkPartAdder.BulkPartApp()
                PrintResult(app.ExtendParts(Nothing, cnode, args.Skip(2).Select(Function(s) CInt(s)).ToArray), app)
                Return 0
            Case Else
                Console.WriteLine("usage: BRIDAVEXHost.exe database | addparts | extend <catId> <docId>...")
                Return 2
        End Select
    End Function

    ''' <summary>Connects to the working database of the settings (the one the database mode set), as the host does at its start.</summary>
    Private Sub ConnectDB()
        BRIDAVEX.Base.DBCreator.ConnectDB(BRIDAVEX.Base.Settings.DBServer, BRIDAVEX.Base.Settings.DBName, BRIDAVEX.Base.Settings.DBServerUser, BRIDAVEX.Base.Settings.DBServerPwd, Nothing, BRIDAVEX.Base.Settings.TargetPlatform, True)
    End Sub

    ''' <summary>Prints the wizard's result and the part files it wrote, which the host then adds to the database.</summary>
    Private Sub PrintResult(ByVal result As BRIDAVEX.BulkPartAdder.BulkPartApp.BulkAddResult, ByVal app As BRIDAVEX.BulkPartAdder.BulkPartApp)
        Console.WriteLine(result.ToString())
        For Each f As String In app.FilesToAdd
            Console.WriteLine(f)
        Next
    End Sub

End Module
