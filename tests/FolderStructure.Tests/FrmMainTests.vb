' Drives the real FrmMain as the program does: each test makes its own folder tree, shows the
' window, sets its fields, clicks its buttons and answers its dialogs as a user would.
Public Class FrmMainTests
    Implements IDisposable

    Const DepthMessage As String = "正しい最大階層数を指定してください。"
    Const FolderMessage As String = "正しいフォルダーを指定してください。"
    Const TextFileMessage As String = "テキストファイルの書込に失敗しました。"
    Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Private ReadOnly form As New FolderStructure.FrmMain()
    Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(root)
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        Directory.Delete(root, True)
    End Sub

    Private Sub MakeFolders(ParamArray names As String())
        For Each name In names
            Directory.CreateDirectory(Path.Combine(root, name))
        Next
    End Sub

    Private Function Lines() As String()
        Return form.lstDisp.Items.Cast(Of String).ToArray()
    End Function

    ' Clicks the button while a timer hands each dialog that opens to answer (a message box is
    ' only read) and closes any dialog still open a tick later, so that no test hangs. Returns
    ' what each message box said.
    Private Function Click(button As Button, Optional answer As Action(Of Form) = Nothing) As List(Of String)
        Dim messages As New List(Of String)
        Dim answered As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' Each tick lists every open form except the main window, so the dialog opened by
                ' the click is found while the button's handler is still blocked in its modal
                ' loop.
                For Each dialog In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot form).ToList()
                    ' A dialog type carrying a private msgbox_text field is treated as a message
                    ' box: its text is recorded and it is closed on the same tick.
                    Dim text = dialog.GetType().GetField("msgbox_text", Hidden)
                    ' Add is false for a dialog seen on an earlier tick, so a dialog that survived
                    ' its answer falls through to Close instead of being answered twice.
                    If answered.Add(dialog) Then
                        If text IsNot Nothing Then
                            messages.Add(CStr(text.GetValue(dialog)))
                        ElseIf answer IsNot Nothing Then
                            answer(dialog)
                            ' Skipping Close gives the answer one tick to take effect before the
                            ' dialog is forced shut.
                            Continue For
                        End If
                    End If
                    dialog.Close()
                Next
            End Sub
        timer.Start()
        button.PerformClick()
        ' PerformClick returns only after every dialog the click opened has closed, so the timer
        ' can be disposed here.
        timer.Dispose()
        Return messages
    End Function

    ' Answers the save dialog with a file name, as typed into its name field.
    Private Shared Function SaveAs(file As String) As Action(Of Form)
        Return Sub(dialog)
                   ' The name field is taken to be the first editable drop-down combo box on the
                   ' dialog.
                   dialog.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                   Pressed(dialog, "Save")
               End Sub
    End Function

    Private Shared Sub Pressed(dialog As Form, caption As String)
        dialog.Controls.OfType(Of Button).First(Function(b) b.Text = caption).PerformClick()
    End Sub

    Private Shared Sub Raise(control As Control, handler As String, e As EventArgs)
        ' Calls the protected On... method through reflection so the form's own handlers run
        ' without real mouse or drag input.
        GetType(Control).GetMethod(handler, Hidden).Invoke(control, {e})
    End Sub

    Private Function Drag(handler As String, data As IDataObject) As DragEventArgs
        ' The effect starts as None, so a handler that leaves it untouched reports None, as the
        ' text drop below expects.
        Dim e As New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        Raise(form.txtParentFolder, handler, e)
        Return e
    End Function

    <Fact>
    Public Sub StartOpensCentredWithDefaults()
        Dim area = SystemInformation.WorkingArea
        ' Centred on the working area with integer halves: for example, a 1920 wide area and an
        ' 800 wide form give x = 560.
        Assert.Equal(New Drawing.Point((area.Width - form.Width) \ 2, (area.Height - form.Height) \ 2), form.Location)
        Assert.Equal("C:\", form.txtParentFolder.Text)
        Assert.Equal("3", form.txtMaxHierarchy.Text)
        Assert.Empty(Lines())
        Assert.False(form.txtTip.Visible)
    End Sub

    <Fact>
    Public Sub StartShowsTheTreeToTheMaximumDepth()
        MakeFolders("a/b/c/d")
        form.txtParentFolder.Text = root

        Assert.Empty(Click(form.btnStart))

        ' With the default depth of 3, folder d sits on the fourth level and is left out. Each
        ' deeper level adds one "|  " before "|--".
        Assert.Equal({root, "|--a", "|  |--b", "|  |  |--c"}, Lines())
        ' And on Booleans evaluates all three, so the assertion needs every button enabled again
        ' after the walk.
        Assert.True(form.btnStart.Enabled And form.btnTextOut.Enabled And form.btnRef.Enabled)
    End Sub

    <Fact>
    Public Sub TextSaveWritesTheTreeInShiftJis()
        MakeFolders("a/日本語")
        Dim file = Path.Combine(root, "tree.txt")
        form.txtParentFolder.Text = root

        ' The save also runs the walk, since the list fills without pressing Start.
        Assert.Empty(Click(form.btnTextOut, SaveAs(file)))

        Assert.Equal({root, "|--a", "|  |--日本語"}, Lines())
        ' Every line, the last included, ends with a newline. The file must match these bytes in
        ' Shift JIS exactly.
        Dim written = String.Concat(Lines().Select(Function(line) line & Environment.NewLine))
        Assert.Equal(Text.Encoding.GetEncoding("shift_jis").GetBytes(written), IO.File.ReadAllBytes(file))
    End Sub

    <Fact>
    Public Sub TextSaveCancelledOrUnwritableWritesNothing()
        form.txtParentFolder.Text = root

        Click(form.btnTextOut, Sub(dialog) Pressed(dialog, "Cancel"))
        Assert.Empty(Lines())
        Assert.True(form.btnStart.Enabled And form.btnTextOut.Enabled And form.btnRef.Enabled)

        ' A 300 character file name is too long to create, so the write fails. Root then stays
        ' empty because no folders were made.
        Dim tooLong = Path.Combine(root, New String("x"c, 300) & ".txt")
        Assert.Equal({TextFileMessage}, Click(form.btnTextOut, SaveAs(tooLong)))
        Assert.Empty(Directory.GetFileSystemEntries(root))
        Assert.True(form.btnStart.Enabled And form.btnTextOut.Enabled And form.btnRef.Enabled)
    End Sub

    <Fact>
    Public Sub RefPutsTheChosenFolderInTheFieldAndCancelResetsIt()
        Click(form.btnRef, Sub(dialog)
                               Dim browser = CType(dialog.GetType().GetField("owner", Hidden).GetValue(dialog), FolderBrowserDialog)
                               browser.SelectedPath = root
                               Pressed(dialog, "OK")
                           End Sub)
        Assert.Equal(root, form.txtParentFolder.Text)

        Click(form.btnRef, Sub(dialog) Pressed(dialog, "Cancel"))
        ' Cancelling resets the field to "C:\" rather than keeping the folder chosen before.
        Assert.Equal("C:\", form.txtParentFolder.Text)
    End Sub

    <Fact>
    Public Sub DropTakesAFolderOnly()
        Dim file = Path.Combine(root, "file.txt")
        IO.File.WriteAllText(file, "")

        Assert.Equal(DragDropEffects.Copy, Drag("OnDragEnter", New DataObject(DataFormats.FileDrop, {root})).Effect)
        Assert.Equal(DragDropEffects.None, Drag("OnDragEnter", New DataObject(DataFormats.Text, "text")).Effect)

        Drag("OnDragDrop", New DataObject(DataFormats.FileDrop, {root}))
        Assert.Equal(root, form.txtParentFolder.Text)
        ' A dropped file path is ignored and the field keeps the folder.
        Drag("OnDragDrop", New DataObject(DataFormats.FileDrop, {file}))
        Assert.Equal(root, form.txtParentFolder.Text)
    End Sub

    <Fact>
    Public Sub TipShowsWhileTheMouseIsOnTheFolderField()
        Raise(form.txtParentFolder, "OnMouseEnter", EventArgs.Empty)
        Assert.True(form.txtTip.Visible)
        Raise(form.txtParentFolder, "OnMouseLeave", EventArgs.Empty)
        Assert.False(form.txtTip.Visible)
    End Sub

    <Fact>
    Public Sub EndClosesTheWindow()
        ' A separate window is used because form itself is closed in the second half.
        Dim idle As New FolderStructure.FrmMain()
        idle.Show()
        idle.btnEnd.PerformClick()
        Assert.True(idle.IsDisposed)

        ' During a walk, 終了 stops it and the window closes once it has returned.
        MakeFolders(Enumerable.Range(0, 100).Select(Function(i) CStr(i)).ToArray())
        form.txtParentFolder.Text = root
        ' A 1 ms timer clicks End while Start is still walking the 100 folders.
        Dim timer As New Timer With {.Interval = 1}
        AddHandler timer.Tick, Sub() form.btnEnd.PerformClick()
        timer.Start()
        form.btnStart.PerformClick()
        timer.Dispose()
        Assert.True(form.IsDisposed)
        ' A complete walk would list 101 lines, the root plus 100 folders, so at most 100 shows
        ' that it stopped early.
        Assert.InRange(Lines().Length, 1, 100)
    End Sub

    <Fact>
    Public Sub BadDepthOrFolderStopsBeforeTheWalk()
        form.txtParentFolder.Text = root
        ' Empty, non-numeric, 0 and 101 are each rejected before anything is listed.
        For Each depth In {"", "abc", "0", "101"}
            form.txtMaxHierarchy.Text = depth
            Assert.Equal({DepthMessage}, Click(form.btnStart))
            Assert.Empty(Lines())
        Next

        form.txtMaxHierarchy.Text = " 1 "
        form.txtParentFolder.Text = Path.Combine(root, "none")
        Assert.Equal({FolderMessage}, Click(form.btnStart))
        Assert.Empty(Lines())
        ' The depth " 1 " passes the check and is written back trimmed, so the folder check is
        ' what rejects this run.
        Assert.Equal("1", form.txtMaxHierarchy.Text)
    End Sub

    <Fact>
    Public Sub WalkStopsAtTheLineCapAndTheListIsCleared()
        ' This builds 101 parents with 100 children each, 10201 folders in all, which is more than
        ' the cap.
        For Each i In Enumerable.Range(0, 10100)
            MakeFolders(i \ 100 & "/" & i Mod 100)
        Next
        Dim file = Path.Combine(root, "tree.txt")
        form.txtParentFolder.Text = root

        Dim messages = Click(form.btnTextOut, SaveAs(file))

        Assert.Equal({"規定のMax出力数(10000)を超えましたので停止します。"}, messages)
        ' The file holds 10001 lines, one more than the cap of 10000 named in the message.
        Assert.Equal(10001, IO.File.ReadAllLines(file).Length)
        ' The visible list stays at or under 5001 lines, so it was cleared during the walk.
        Assert.InRange(Lines().Length, 1, 5001)
    End Sub

End Class
