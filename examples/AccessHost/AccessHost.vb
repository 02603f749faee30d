' Stands in for the MS Access form that hosts the control: it creates the control by its ProgId,
' as Access does, runs the verbs on its command line against it in order, then shows the form.
'   folder PATH       ListFolder(PATH)
'   images EXT PATH   filLvWithImage(EXT, PATH)
'   query DBFILE SQL  FillListviewWithRecord(DBFILE, SQL)
'   sum COLUMN        writes SumListViewItem(COLUMN) to standard output
Module AccessHost
    Sub Main(ByVal Args() As String)
        Dim HostForm As New Form
        HostForm.Text = "AccessHost"
        Dim ListviewCtl As Object = CreateObject("MsAccessListviewACX1.00")
        HostForm.Controls.Add(ListviewCtl)
        Dim i As Integer = 0
        Do While i < Args.Length
            Select Case Args(i)
                Case "folder"
                    ListviewCtl.ListFolder(Args(i + 1))
                    i += 2
                Case "images"
                    ListviewCtl.filLvWithImage(Args(i + 1), Args(i + 2))
                    i += 3
                Case "query"
                    ListviewCtl.FillListviewWithRecord(Args(i + 1), Args(i + 2))
                    i += 3
                Case "sum"
                    Console.WriteLine(ListviewCtl.SumListViewItem(CInt(Args(i + 1))))
                    i += 2
                Case Else
                    Throw New ArgumentException("Unknown verb: " & Args(i))
            End Select
        Loop
        Application.Run(HostForm)
    End Sub
End Module
