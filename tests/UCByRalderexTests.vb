' WinForms must stay on one thread.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class UCByRalderexTests

    ''' <summary>
    ''' Creates a uniquely named folder under the temp path; names ending in .png or .jpg get a real
    ''' 20x10 bitmap so image code can decode them, and every other name gets a one-character text
    ''' file.
    ''' </summary>
    Private Shared Function NewFolder(ByVal ParamArray FileNames() As String) As String
        Dim FolderPath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(FolderPath)
        For Each FileName As String In FileNames
            If FileName.EndsWith(".png") OrElse FileName.EndsWith(".jpg") Then
                Using Picture As New System.Drawing.Bitmap(20, 10)
                    Picture.Save(Path.Combine(FolderPath, FileName))
                End Using
            Else
                File.WriteAllText(Path.Combine(FolderPath, FileName), "x")
            End If
        Next
        Return FolderPath
    End Function

    ''' <summary>
    ''' Sorting the item texts lets assertions ignore the order in which the control lists files.
    ''' </summary>
    Private Shared Function ItemNames(ByVal ListView1 As ListView) As String()
        Return ListView1.Items.Cast(Of ListViewItem)().Select(Function(Itm) Itm.Text).OrderBy(Function(Name) Name).ToArray()
    End Function

    <Fact>
    Public Sub ControlCreatedByProgIdKeepsItsDesignedSizeOnAForm()
        Dim Ctl As Control = CreateObject("MsAccessListviewACX1.00")
        Using HostForm As New Form
            HostForm.Controls.Add(Ctl)
            HostForm.Show()
            ' The control must refuse both growing and shrinking, staying at 240x211 after each
            ' attempt.
            Ctl.Size = New System.Drawing.Size(500, 400)
            Assert.Equal(New System.Drawing.Size(240, 211), Ctl.Size)
            Ctl.Size = New System.Drawing.Size(100, 100)
            Assert.Equal(New System.Drawing.Size(240, 211), Ctl.Size)
        End Using
    End Sub

    <Fact>
    Public Sub ListFolderListsEachFileWithItsOwnIcon()
        Dim Ctl As New UCByRalderex
        ' The first child control is taken to be the ListView that all listing methods fill.
        Dim ListView1 As ListView = Ctl.Controls(0)
        Ctl.ListFolder(NewFolder("12", "30", "notes.txt"))
        Assert.Equal({"12", "30", "notes.txt"}, ItemNames(ListView1))
        Dim Indexes = ListView1.Items.Cast(Of ListViewItem)().Select(Function(Itm) Itm.ImageIndex).ToArray()
        ' Three files must give three different image indexes, each pointing inside the small
        ' image list.
        Assert.Equal(3, Indexes.Distinct().Count())
        Assert.All(Indexes, Sub(Index) Assert.InRange(Index, 0, ListView1.SmallImageList.Images.Count - 1))
    End Sub

    <Fact>
    Public Sub FilLvWithImageReplacesTheListWithOnlyThatExtensionAsLargeIcons()
        Dim Ctl As New UCByRalderex
        Dim ListView1 As ListView = Ctl.Controls(0)
        Dim FolderPath As String = NewFolder("a.png", "b.png", "c.jpg", "d.txt")
        ' Listing the folder first proves that filLvWithImage replaces the items rather than
        ' appending; a.png and b.png remain, while c.jpg and d.txt are dropped.
        Ctl.ListFolder(FolderPath)
        Ctl.filLvWithImage("png", FolderPath)
        Assert.Equal({"a.png", "b.png"}, ItemNames(ListView1))
        Assert.Equal(View.LargeIcon, ListView1.View)
        For Each Itm As ListViewItem In ListView1.Items
            ' Every large icon must be 150x150, whatever the 20x10 source size.
            Assert.Equal(New System.Drawing.Size(150, 150), ListView1.LargeImageList.Images(Itm.ImageIndex).Size)
        Next
    End Sub

    <Fact>
    Public Sub SumListViewItemAddsNumericCellsAndSkipsTheRest()
        Dim Ctl As New UCByRalderex
        Ctl.ListFolder(NewFolder("12", "30", "notes.txt"))
        ' Column 0 is the item text, so "12" and "30" parse as numbers and sum to 42, while
        ' "notes.txt" is skipped.
        Assert.Equal(42.0, Ctl.SumListViewItem(0))
    End Sub

    <Fact>
    Public Sub FillListviewWithRecordEmptiesTheListAndShowsLoadRecordError()
        Dim Ctl As New UCByRalderex
        Dim ListView1 As ListView = Ctl.Controls(0)
        ' A column and an item are seeded so that the clearing done by FillListviewWithRecord can
        ' be observed.
        ListView1.Columns.Add("Before")
        ListView1.Items.Add("Before")
        Dim Titles As New List(Of String)
        ' Every 200 ms the tick records the title of each open form and closes it, so a modal
        ' error box raised by the call cannot block the test.
        Using Closer As New Timer
            Closer.Interval = 200
            AddHandler Closer.Tick, Sub()
                                        For Each OpenForm As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                            Titles.Add(OpenForm.Text)
                                            OpenForm.Close()
                                        Next
                                    End Sub
            Closer.Start()
            ' A fresh GUID path names a database file that does not exist, so loading must fail.
            Ctl.FillListviewWithRecord(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".accdb"), "SELECT * FROM Orders")
        End Using
        ' Exactly one form, the error box, may have appeared.
        Assert.Equal({"Load Record Error"}, Titles)
        Assert.Equal(0, ListView1.Items.Count)
        Assert.Equal(0, ListView1.Columns.Count)
    End Sub

    <Fact>
    Public Sub RegisterClassAddsControlAndCodeBaseAndUnregisterClassRemovesControl()
        ' A random CLSID keeps the test away from any real registration; InprocServer32 is created
        ' beforehand because RegisterClass is expected to write CodeBase into it.
        Dim ClsidKey As String = "CLSID\{" & Guid.NewGuid().ToString().ToUpper() & "}"
        Registry.ClassesRoot.CreateSubKey(ClsidKey & "\InprocServer32").Close()
        Try
            UCByRalderex.RegisterClass("HKEY_CLASSES_ROOT\" & ClsidKey)
            Using k As RegistryKey = Registry.ClassesRoot.OpenSubKey(ClsidKey)
                Assert.NotNull(k.OpenSubKey("Control"))
                Assert.Equal(GetType(UCByRalderex).Assembly.CodeBase, k.OpenSubKey("InprocServer32").GetValue("CodeBase"))
            End Using
            UCByRalderex.UnregisterClass("HKEY_CLASSES_ROOT\" & ClsidKey)
            Using k As RegistryKey = Registry.ClassesRoot.OpenSubKey(ClsidKey)
                Assert.Null(k.OpenSubKey("Control"))
            End Using
        Finally
            ' Runs even when an assertion fails, deleting the whole test key tree.
            Registry.ClassesRoot.DeleteSubKeyTree(ClsidKey)
        End Try
    End Sub

End Class
