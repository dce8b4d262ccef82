' Walks a chosen folder tree depth-first and shows each subfolder name as an indented tree line in
' a list box, optionally writing the same lines to a Shift_JIS text file. The two run buttons
' check the inputs through DoGetScreen, disable the buttons, print the root line and then call
' DoMakeFolderStructure, which recurses through subfolders. The walk shares its state through form
' fields: a line counter, a stop flag, an output flag, a flag for the over-limit message and the
' open writer. Text output opens the file when the line counter is 0 and closes it through
' DoCloseText after the walk. Closing the window during a walk only sets the stop flag, and the
' click handler closes the window once the walk has returned.
Option Explicit On

Public Class FrmMain

#Region "****** DECLARE AREA ******"
    'Max Line
    Dim C_MaxLine As Integer = 10000
    ''' <summary>
    ''' When the list box holds more than this many items it is emptied before the next line is
    ''' added, so only recent lines stay visible; the text file is not affected.
    ''' </summary>
    Dim C_MaxLine_Listbox As Integer = 5000
    'DEFALUT PARENT FOLDER
    Const C_DEFAULT_PARENT As String = "C:\"

    ''' <summary>
    ''' These three colours are captured in DoInitScreen and put back by
    ''' DoControlEnableDisable(True), so DoInitScreen must run before the buttons are first
    ''' disabled.
    ''' </summary>
    Dim Loc_BackColor_StartButton As System.Drawing.Color
    Dim Loc_BackColor_TexoutButton As System.Drawing.Color
    Dim Loc_BackColor_RefButton As System.Drawing.Color
    Dim Loc_DisableButtonBackColor As System.Drawing.Color = System.Drawing.Color.LightGray

    ''' <summary>
    ''' Both values are filled by DoGetScreen before each walk; the depth is held between 1 and 100.
    ''' </summary>
    Dim Loc_SearchPath As String
    Dim Loc_MaxNest As Integer

    Dim Loc_SaveFileFullPath As String
    ''' <summary>
    ''' Counts the lines produced in either mode. A value of 0 tells DoTextOut to create the file,
    ''' and the same counter enforces C_MaxLine.
    ''' </summary>
    Dim Loc_SaveFileLineCnt As Integer = 0

    '出力フラグ(1=要)
    Dim Loc_SelectOut As Integer = 0
    '停止フラグ (1=停止)
    Dim Loc_Stop As Integer = 0
    '2005/9/14 Add
    '最大行超過メッセージ表示済みフラグ(1=表示済み)
    Dim Loc_OverMsgDispFlag As Integer = 0
    'テキスト保存用ストリーム
    Dim Loc_StreamWrite As System.IO.StreamWriter

#End Region

#Region "****** DESIGNER AREA ******"

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化後 InitializeComponent() 呼び出しを追加してください

    End Sub

    Private Sub DoInitScreen()

        Loc_BackColor_StartButton = Me.btnStart.BackColor
        Loc_BackColor_TexoutButton = Me.btnTextOut.BackColor
        Loc_BackColor_RefButton = Me.btnRef.BackColor

        '1つめのListBoxのクリア
        Call DoDisp1Clear()

    End Sub

    ''' <summary>
    ''' Returns 0 when both inputs are valid, -1 for a bad depth and -2 for a missing folder.
    ''' Callers only test for a negative result.
    ''' </summary>
    Private Function DoGetScreen() As Integer

        '不要な空白の除去
        Me.txtMaxHierarchy.Text = Me.txtMaxHierarchy.Text.Trim

        If Me.txtMaxHierarchy.Text = "" Then
            Call DoDispErrMsg1()
            Return -1
        End If

        ' Val reads only the leading number, so "abc" gives 0 and is rejected by the range check
        ' below, while "3x" is read as 3. A number outside 0 to 101 is held at those bounds, which
        ' the check also rejects, so that CInt cannot overflow.
        Loc_MaxNest = CInt(Math.Max(0, Math.Min(101, Val(Me.txtMaxHierarchy.Text))))
        If Loc_MaxNest < 1 Or Loc_MaxNest > 100 Then
            Call DoDispErrMsg1()
            Return -1
        End If

        ' The trimmed path is kept for the walk, although the text box keeps any spaces that were
        ' typed.
        Loc_SearchPath = Me.txtParentFolder.Text.Trim
        If System.IO.Directory.Exists(Loc_SearchPath) = True Then
            'OK
        Else
            Call DoDispErrMsg2()
            Return -2
        End If

        Return 0

    End Function

    Private Sub DoDispErrMsg1()
        MsgBox("正しい最大階層数を指定してください。", MsgBoxStyle.Critical, Me.Text)
    End Sub

    Private Sub DoDispErrMsg2()
        MsgBox("正しいフォルダーを指定してください。", MsgBoxStyle.Critical, Me.Text)
    End Sub

    Private Sub DoDispErrMsg3()
        MsgBox("テキストファイルの書込に失敗しました。", MsgBoxStyle.Critical, Me.Text)
    End Sub

    ''' <summary>
    ''' Resets the shared walk state and captures the button colours once, when the form first
    ''' loads.
    ''' </summary>
    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call DoCenterForm(Me)

        Loc_SelectOut = 0
        Loc_Stop = 0

        Loc_SearchPath = ""
        Loc_MaxNest = 0
        Loc_SaveFileFullPath = ""
        Loc_SaveFileLineCnt = 0

        Call DoInitScreen()

    End Sub

#End Region

    Private Sub txtParentFolder_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtParentFolder.DragDrop

        Dim strList As String()

        ' Only the first dropped item is used, and the box is changed only when that item is an
        ' existing folder, so a dropped file is ignored.
        strList = CType(e.Data.GetData(DataFormats.FileDrop, False), String())

        If System.IO.Directory.Exists(strList(0)) = True Then
            Me.txtParentFolder.Text = strList(0)
        End If


    End Sub

    Private Sub txtParentFolder_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtParentFolder.DragEnter

        'ファイルのドロップの場合データを受け付ける
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    ''' <summary>
    ''' The tip stays visible while the pointer is over the folder box. MouseMove shows it again if
    ''' it was hidden.
    ''' </summary>
    Private Sub txtParentFolder_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtParentFolder.MouseEnter
        Me.txtTip.Visible = True
    End Sub

    Private Sub txtParentFolder_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtParentFolder.MouseLeave
        Me.txtTip.Visible = False
    End Sub

    Private Sub txtParentFolder_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtParentFolder.MouseMove
        Me.txtTip.Visible = True
    End Sub

    ''' <summary>
    ''' Lists the tree on screen only: Loc_SelectOut stays 0, so DoMakeFolderStructure writes
    ''' nothing.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click

        Dim strSearchPath As String
        Dim strParent As String
        Dim intNestCnt As Integer


        If DoGetScreen() < 0 Then
            Exit Sub
        End If

        strSearchPath = Loc_SearchPath

        Call DoControlEnableDisable(False)

        '1つめのListBoxのクリア
        Call DoDisp1Clear()

        Loc_SelectOut = 0
        Loc_Stop = 0
        Loc_OverMsgDispFlag = 0
        Loc_SaveFileLineCnt = 0


        '第1階層の出力
        strParent = strSearchPath
        ' The root is shown at depth 0 with no prefix, and DoMakeFolderStructure raises the depth
        ' to 1 for its direct subfolders.
        intNestCnt = 0

        Call DoDisp1WithNest(intNestCnt, strParent)

        Call DoMakeFolderStructure(strSearchPath, intNestCnt)

        Call DoControlEnableDisable(True)

        ' The window is closed here if it was asked to close during the walk.
        If Loc_Stop <> 0 Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Same walk as Start, but each line is also written to a file chosen by the user.
    ''' </summary>
    Private Sub btnTextOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTextOut.Click

        Dim strSearchPath As String
        Dim strParent As String
        Dim intNestCnt As Integer
        Dim strOutMsg As String
        Dim intSts As Integer

        If DoGetScreen() < 0 Then
            Exit Sub
        End If

        strSearchPath = Loc_SearchPath

        Call DoControlEnableDisable(False)

        ' Buttons are disabled before the save dialog and are enabled again if the dialog is
        ' cancelled.
        Loc_SaveFileFullPath = DoSelectFileToSave()
        If Loc_SaveFileFullPath = "" Then
            Call DoControlEnableDisable(True)
            Exit Sub
        End If


        '1つめのListBoxのクリア
        Call DoDisp1Clear()

        Loc_SelectOut = 1
        Loc_Stop = 0
        Loc_OverMsgDispFlag = 0
        Loc_SaveFileLineCnt = 0


        '第1階層の出力
        intNestCnt = 0
        strParent = strSearchPath
        strOutMsg = DoDisp1WithNest(intNestCnt, strParent)

        ' The root line is written with a count of 0, so DoTextOut creates or overwrites the file,
        ' and the count becomes 1 before the walk starts.
        intSts = DoTextOut(Loc_SaveFileFullPath, Loc_SaveFileLineCnt, strOutMsg)
        If intSts = 0 Then
            Loc_SaveFileLineCnt += 1
        Else
            ' If the first write fails the walk is not started at all.
            Call DoDispErrMsg3()
            Call DoControlEnableDisable(True)
            Exit Sub
        End If

        Call DoMakeFolderStructure(strSearchPath, intNestCnt)

        '終了処理
        Call DoCloseText(Loc_SaveFileLineCnt)

        Call DoControlEnableDisable(True)

        ' The window is closed here if it was asked to close during the walk.
        If Loc_Stop <> 0 Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' If no walk is running the window closes at once; otherwise FormClosing cancels the close and
    ''' the running handler closes it when the walk returns.
    ''' </summary>
    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click

        Loc_Stop = 1

        Me.Close()

    End Sub

    Private Sub FrmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' During a walk the buttons are disabled. The walk is stopped, and the window is closed once
        ' it has returned.
        If Me.btnStart.Enabled = False Then
            Loc_Stop = 1
            e.Cancel = True
        End If

    End Sub

    Private Sub btnRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRef.Click

        Dim strResult As String
        Dim strParent As String

        ' The dialog always opens at C:\, and cancelling it resets the box to C:\ rather than
        ' keeping the earlier text.
        strParent = C_DEFAULT_PARENT

        Call DoControlEnableDisable(False)

        strResult = DoSelectFolder(strParent)
        If strResult <> "" Then
            Me.txtParentFolder.Text = strResult
        Else
            Me.txtParentFolder.Text = C_DEFAULT_PARENT
        End If

        Call DoControlEnableDisable(True)

    End Sub

#Region "****** METHOD AREA ******"

    ''' <summary>
    ''' Centres the form using only the width and height of the screen's working area.
    ''' </summary>
    Public Sub DoCenterForm(ByRef Fm As Form)
        Dim ScrWidth As Integer = SystemInformation.WorkingArea.Width
        Dim ScrHeight As Integer = SystemInformation.WorkingArea.Height
        'フォームを中央に
        Fm.Location = New System.Drawing.Point((ScrWidth - Fm.Width) \ 2, (ScrHeight - Fm.Height) \ 2)
    End Sub

    ''' <summary>
    ''' intNest is the depth of sParent, and its subfolders are printed at intNest + 1. For example,
    ''' with a maximum depth of 2, the root is depth 0, its subfolders depth 1 and theirs depth 2;
    ''' the next call reaches 3 and returns.
    ''' </summary>
    Private Sub DoMakeFolderStructure(ByVal sParent As String, ByVal intNest As Integer)

        Dim strFileName As String
        Dim strResult As String
        Dim iWork As Integer

        If Loc_Stop <> 0 Then
            Exit Sub
        End If

        '2005/9/15 Add
        If Loc_SaveFileLineCnt > C_MaxLine Then
            Exit Sub
        End If

        intNest += 1
        If intNest > Loc_MaxNest Then
            Exit Sub
        End If

        '選択されているフォルダを表示する
        Dim org_dir As System.IO.DirectoryInfo
        org_dir = New System.IO.DirectoryInfo(sParent)

        ' If listing a folder fails, for example because access is denied, its subfolders are
        ' skipped with no message. Failures deeper down are caught by the deeper call, so the walk
        ' continues with the next sibling.
        Try

            Dim in_dir As System.IO.DirectoryInfo
            Dim arrayInDir() As System.IO.DirectoryInfo
            arrayInDir = org_dir.GetDirectories("*", _
                System.IO.SearchOption.TopDirectoryOnly)

            For Each in_dir In arrayInDir
                ' Every tenth line the clicks made during the walk are handled, so that 終了 can stop
                ' it. Handling them at each line would slow the walk down a great deal.
                If Loc_SaveFileLineCnt Mod 10 = 0 Then Application.DoEvents()
                If Loc_Stop <> 0 Then
                    Exit Sub
                End If
                strFileName = System.IO.Path.GetFileName(in_dir.FullName)

                '1つめのListBoxへの出力
                strResult = DoDisp1WithNest(intNest, strFileName)

                'ログ出力
                If Loc_SelectOut <> 0 Then
                    ' A failed write closes the file, so the error is shown and no more lines are
                    ' written.
                    iWork = DoTextOut(Loc_SaveFileFullPath, Loc_SaveFileLineCnt, strResult)
                    If iWork <> 0 Then
                        Call DoDispErrMsg3()
                        Loc_SelectOut = 0
                    End If
                End If

                ' The counter also grows in list-only mode, so C_MaxLine limits on-screen walks as
                ' well.
                If Loc_SaveFileLineCnt >= 0 Then
                    Loc_SaveFileLineCnt += 1
                End If

                ' Recursion runs before the limit check, so a single subtree can push the count
                ' past C_MaxLine.
                Call DoMakeFolderStructure(in_dir.FullName, intNest)

                '2005/9/15 Add
                If Loc_SaveFileLineCnt > C_MaxLine Then

                    ' The deepest level to see the overflow shows the message once and returns.
                    ' Each outer level then finds the flag set and leaves its loop, so the whole
                    ' walk unwinds.
                    If Loc_OverMsgDispFlag <> 0 Then
                        Exit For
                    End If

                    Loc_OverMsgDispFlag = 1

                    MsgBox("規定のMax出力数(" & C_MaxLine.ToString & ")を超えましたので停止します。", MsgBoxStyle.Exclamation, Me.Text)

                    Exit Sub

                End If

            Next

        Catch ex As Exception
            '読み込み拒否等
        End Try

    End Sub

    ''' <summary>
    ''' Returns 0 on success, -99 for a negative count, -1 if the file cannot be opened and -2 if a
    ''' write fails, in which case the writer is closed. A count of 0 creates or overwrites the file
    ''' in Shift_JIS; any other count writes to the writer that is already open.
    ''' </summary>
    Private Function DoTextOut(ByVal sFullPath As String, ByVal intLineCnt As Integer, ByVal sOutMsg As String) As Integer

        Dim bAppend As Boolean

        If intLineCnt < 0 Then
            Return (-99)
        End If

        If intLineCnt = 0 Then
            Try
                bAppend = False
                Loc_StreamWrite = New System.IO.StreamWriter(sFullPath, bAppend, System.Text.Encoding.GetEncoding("shift_jis"))
            Catch ex As Exception
                Return (-1)
            End Try
        End If

        Try
            Loc_StreamWrite.WriteLine(sOutMsg)
        Catch ex As Exception
            Loc_StreamWrite.Close()
            Return (-2)
        End Try

        Return (0)

    End Function

    ''' <summary>
    ''' Closes the writer only when at least one line was counted, which is the case whenever the
    ''' root line was written.
    ''' </summary>
    Private Sub DoCloseText(ByVal intLineCnt As Integer)

        If intLineCnt > 0 Then
            Try
                Loc_StreamWrite.Close()
                Loc_StreamWrite = Nothing
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Lists the names of every .txt file under sParent, at any depth, as a flat list with no
    ''' indentation.
    ''' </summary>
    Private Sub DoMakeFileList(ByVal sParent As String)


        Dim strFileName As String
        'ターゲットディレクトリ内の一覧の出力

        '選択されているファイルを表示する  
        Dim org_dir As System.IO.DirectoryInfo
        org_dir = New System.IO.DirectoryInfo(sParent)

        Dim origin_file As System.IO.FileInfo
        Dim arrayOriginFile As System.IO.FileInfo()

        arrayOriginFile = org_dir.GetFiles("*.txt", System.IO.SearchOption.AllDirectories)

        For Each origin_file In arrayOriginFile
            strFileName = System.IO.Path.GetFileName(origin_file.FullName)

            '1つめのListBoxへの出力
            Call DoDisp1(strFileName)

        Next

    End Sub

    ''' <summary>
    ''' Returns the chosen path, or an empty string on cancel. By default it suggests FOLDER.TXT on
    ''' the desktop and asks before overwriting.
    ''' </summary>
    Private Function DoSelectFileToSave() As String

        Dim dlgSaveFile As New System.Windows.Forms.SaveFileDialog()

        dlgSaveFile.FileName = "FOLDER.TXT"
        dlgSaveFile.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        dlgSaveFile.Filter =
            "TXTファイル(*.TXT)|*.TXT|すべてのファイル(*.*)|*.*"
        dlgSaveFile.FilterIndex = 1
        dlgSaveFile.Title = "保存先のファイルを選択してください"
        dlgSaveFile.RestoreDirectory = True
        dlgSaveFile.OverwritePrompt = True
        dlgSaveFile.CheckPathExists = True

        If dlgSaveFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return (dlgSaveFile.FileName)
        Else
            Return ("")
        End If

    End Function

    ''' <summary>
    ''' Returns the selected folder, or an empty string when the dialog is cancelled.
    ''' </summary>
    Private Function DoSelectFolder(ByVal sParent As String) As String

        'FolderBrowserDialogクラスのインスタンスを作成する
        Dim dlgSelectFolder As New System.Windows.Forms.FolderBrowserDialog()

        '上部に表示する説明テキスト
        dlgSelectFolder.Description = "親フォルダを指定してください。"

        'ルートフォルダの指定
        dlgSelectFolder.RootFolder = Environment.SpecialFolder.Desktop

        'はじめに選択されるパス
        dlgSelectFolder.SelectedPath = sParent

        '[新しいフォルダ作成]ボタンの表示
        dlgSelectFolder.ShowNewFolderButton = True

        'ダイアログを表示する
        If dlgSelectFolder.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Return (dlgSelectFolder.SelectedPath)
        Else
            Return ("")
        End If

    End Function

    ''' <summary>
    ''' Builds the tree line and returns it so that the caller can write the same text to the file.
    ''' With depth 3 and "abc", two "|  " prefixes come before "|--abc", giving "|  |  |--abc".
    ''' Depth 1 gives "|--abc", and depth 0 returns the name unchanged.
    ''' </summary>
    Private Function DoDisp1WithNest(ByVal intNest As Integer, ByVal sMsg As String) As String

        Dim strOutMsg As String
        Dim strWork As String

        If intNest < 1 Then
            Call DoDisp1(sMsg)
            Return (sMsg)
        End If

        intNest = intNest - 1

        strOutMsg = ""

        If intNest > 0 Then
            For ii As Integer = 1 To intNest
                strOutMsg = strOutMsg & "|  "
            Next
        End If

        strWork = "|" & "--" & sMsg
        strOutMsg = strOutMsg & strWork

        Call DoDisp1(strOutMsg)

        Return (strOutMsg)

    End Function

    Private Sub DoDisp1(ByVal sMsg As String)

        ' The list box is emptied when it holds more than C_MaxLine_Listbox items, which keeps its
        ' size bounded during long walks.
        If lstDisp.Items.Count > C_MaxLine_Listbox Then
            Call DoDisp1Clear()
        End If

        'リストボックスに追加
        Me.lstDisp.Items.Add(sMsg)

        'リストボックスの最後の行が表示されるようにする
        Me.lstDisp.SetSelected(lstDisp.Items.Count - 1, True)

    End Sub

    Private Sub DoDisp1Clear()

        '1つめのリストボックスをクリア
        Me.lstDisp.Items.Clear()

    End Sub

    ''' <summary>
    ''' Changes only Start, text output and folder selection. The end button stays usable, so a
    ''' running walk can still be stopped.
    ''' </summary>
    Private Sub DoControlEnableDisable(ByVal bOnOff As Boolean)

        If bOnOff = True Then
            Me.btnStart.BackColor = Loc_BackColor_StartButton
            Me.btnTextOut.BackColor = Loc_BackColor_TexoutButton
            Me.btnRef.BackColor = Loc_BackColor_RefButton
        Else
            Me.btnStart.BackColor = Loc_DisableButtonBackColor
            Me.btnTextOut.BackColor = Loc_DisableButtonBackColor
            Me.btnRef.BackColor = Loc_DisableButtonBackColor
        End If

        Me.btnStart.Enabled = bOnOff
        Me.btnTextOut.Enabled = bOnOff
        Me.btnRef.Enabled = bOnOff

    End Sub

#End Region

End Class
