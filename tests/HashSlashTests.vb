''' <summary>
''' Drives the HashSlash windows in-process with xUnit, showing real forms and pumping their message
''' loop so background hashing and its UI updates run as they would for a user. Test files are
''' written once into a shared temp folder. Open shows a computeForm, Compute then pumps until
''' Button1 shows its finished caption, and Rows reads the name and digest columns back. Answer
''' schedules a click on whichever modal dialog appears next, so it must be called before the action
''' that opens that dialog. Dispose closes every open form after each test so no window carries over
''' into the next.
''' </summary>
Public Class HashSlashTests
    Implements IDisposable

    ''' <summary>
    ''' Shared initializers run in textual order, so Folder exists before Hello and Big are written
    ''' into it; moving this field below them would make WriteFile combine with Nothing.
    ''' </summary>
    Shared ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "HashSlash.Tests")).FullName
    Shared ReadOnly Hello As String = WriteFile("hello.txt", Text.Encoding.ASCII.GetBytes("hello world"))
    ' Large enough that a hash is still running while the test cancels or closes.
    Shared ReadOnly Big As String = WriteFile("big.bin", New Byte(64 * 1024 * 1024) {})
    ' Digests known for Hello, in the order computeForm lists them.
    Shared ReadOnly Digests As New Dictionary(Of String, String) From {
        {"md5", "5eb63bbbe01eeed093cb22bb8f5acdc3"},
        {"sha1", "2aae6c35c94fcfb415dbe95f408b9ce91ee846ed"},
        {"sha256", "b94d27b9934d3e08a52e52d7da7dabfac484efe37a5380ee9088f7ace2efcde9"},
        {"sha384", "fdbd8e75a67f29f701a4e040385e2e23986303ea10239211af907fcbb83578b3e417cb71ce646efd0819dd8c088de1bd"},
        {"sha512", "309ecc489c12d6eb4cc40f50c902f2b4d0ed77ee511a7c7a9bcd3ca86d4cd86f989dd35bc5ff499670da34255b45b0cfd830e81f605dcf7dc5542e93ae9cd76f"},
        {"ripemd160", "98c615784ccb5fe5936fbc0cbe9dfdb408d92f0f"},
        {"crc32", "0D4A1185"}}

    ''' <summary>
    ''' Overwrites any earlier file of the same name, so reruns reuse the folder; returns the full
    ''' path.
    ''' </summary>
    Private Shared Function WriteFile(name As String, data As Byte()) As String
        Dim file As String = Path.Combine(Folder, name)
        IO.File.WriteAllBytes(file, data)
        Return file
    End Function

    ' Lets the start run as far as choosing its main form.
    Private Class App
        Inherits HashSlash.My.MyApplication
        Public Function CreateMainForm() As Form
            OnCreateMainForm()
            Return MainForm
        End Function
    End Class

    ' Answers the next modal dialog as a person would, with its accept button (Open, Yes) or its cancel button.
    Private Shared Sub Answer(accept As Boolean)
        ' A timer is used because the click must land after the dialog's own modal loop starts,
        ' which happens only inside the blocking call made after Answer returns; the tick runs on
        ' that modal loop.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               ' Disposing on the first tick makes the answer fire once only.
                               t.Dispose()
                               ' The dialog is taken to be the most recently opened form.
                               Dim dialog As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                               If accept Then dialog.AcceptButton.PerformClick() Else dialog.CancelButton.PerformClick()
                           End Sub
        t.Start()
    End Sub

    ''' <summary>
    ''' Pumps messages so worker callbacks marshalled to this thread and timers can run; gives up
    ''' after 60 seconds and returns whether the condition finally held, which only some callers
    ''' assert.
    ''' </summary>
    Private Shared Function PumpUntil(done As Func(Of Boolean)) As Boolean
        Dim watch = Stopwatch.StartNew()
        While Not done() AndAlso watch.Elapsed.TotalSeconds < 60
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return done()
    End Function

    Private Shared Function Open(file As String, ParamArray hashes As String()) As computeForm
        Dim frm As New computeForm(file, New List(Of String)(hashes))
        frm.Show()
        Return frm
    End Function

    Private Shared Function Compute(file As String, ParamArray hashes As String()) As computeForm
        Dim frm = Open(file, hashes)
        ' Button1 reaches this caption once the run ends, whether it finished, failed or was
        ' cancelled, as the tests below show.
        PumpUntil(Function() frm.Button1.Text = "关闭")
        Return frm
    End Function

    Private Shared Function Rows(frm As computeForm) As String()
        ' Each row reads as "NAME: digest", from the item text and its second column.
        Return frm.ListView1.Items.Cast(Of ListViewItem).Select(Function(item) item.Text & ": " & item.SubItems(1).Text).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList copies the collection first, because disposing a form removes it from OpenForms
        ' during the loop.
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            frm.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub StartOpensAComputeWindowForEachPickedFile()
        ' Runs the application's own main-form selection instead of constructing Form1, so the
        ' test checks the form a start would show.
        Dim main As Form1 = New App().CreateMainForm()
        Assert.Same(HashSlash.My.MyProject.Forms.Form1, main)
        main.Show()
        main.CheckedListBox1.SetItemChecked(0, True)
        ' Items 0 and 6 stand for MD5 and CRC32, matching the expected rows below.
        main.CheckedListBox1.SetItemChecked(6, True)
        main.OpenFileDialog1.FileName = Hello
        ' The first two clicks accept the file dialog and open a window each; the third cancels
        ' and adds nothing, so the count is 2.
        For Each accept In {True, True, False}
            Answer(accept)
            main.Button1.PerformClick()
        Next
        Assert.Equal(2, main.frmList.Count)
        Dim frm = main.frmList(1)
        PumpUntil(Function() frm.Button1.Text = "关闭")
        Assert.Equal({"MD5: " & Digests("md5"), "CRC32: " & Digests("crc32")}, Rows(frm))
    End Sub

    <Fact>
    Public Sub ComputeListsEachChosenHash()
        ' As under a debugger, a control touched from the worker's thread throws.
        Control.CheckForIllegalCrossThreadCalls = True
        Dim frm = Compute(Hello, Digests.Keys.ToArray())
        Assert.Equal("hello.txt", frm.Text)
        Assert.Equal("所有哈希值计算完毕！", frm.Label2.Text)
        ' 14 is twice the seven hashes chosen.
        Assert.Equal(14, frm.ProgressBar1.Value)
        Assert.Equal(Digests.Select(Function(d) d.Key.ToUpper() & ": " & d.Value), Rows(frm))

        frm = Compute(Hello)
        Assert.Equal("所有哈希值计算完毕！", frm.Label2.Text)
        Assert.Empty(Rows(frm))

        ' A missing file still ends the run: the button reaches its finished caption and Label2
        ' carries an error prefix.
        frm = Compute(Path.Combine(Folder, "missing"), "md5")
        Assert.Equal("关闭", frm.Button1.Text)
        Assert.StartsWith("出错：", frm.Label2.Text)
    End Sub

    <Fact>
    Public Sub ChecksumGivesEachDigestWithEightDigitCrc32()
        Dim frm As New computeForm(Hello, New List(Of String))
        For Each d In Digests
            Assert.Equal(d.Value, frm.checksum(Hello, d.Key))
        Next
        ' An empty file's CRC32 is zero padded to eight digits; GetCRC32 on a missing file returns
        ' an empty string instead of throwing.
        Assert.Equal("00000000", frm.checksum(WriteFile("empty", {}), "crc32"))
        Assert.Equal("", frm.GetCRC32(Path.Combine(Folder, "missing")))
    End Sub

    <Fact>
    Public Sub CopySelectedHash()
        Dim frm = Compute(Hello, "md5", "sha1")
        ' Copy-selected stays disabled until a row is selected.
        Assert.False(frm.Button2.Enabled)
        frm.ListView1.Items(1).Selected = True
        Assert.True(frm.Button2.Enabled)
        frm.Button2.PerformClick()
        Assert.Equal(Digests("sha1"), Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub CopyAllHashes()
        Assert.False(Compute(Hello).Button3.Enabled)
        Dim frm = Compute(Hello, "md5", "crc32")
        frm.Button3.PerformClick()
        ' Copy-all joins the rows with vbNewLine in list order.
        Assert.Equal(String.Join(vbNewLine, Rows(frm)), Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub CancelStopsAfterTheRunningHash()
        Dim frm = Open(Big, "md5", "sha1", "sha256")
        PumpUntil(Function() frm.Label2.Text = "正在计算 MD5...")
        ' Pressing Button1 mid-run cancels, but the running MD5 still completes, so exactly one
        ' row remains and the bar is set to its maximum.
        frm.Button1.PerformClick()
        PumpUntil(Function() frm.Button1.Text = "关闭")
        Assert.Equal("已取消", frm.Label2.Text)
        Assert.Single(Rows(frm))
        Assert.Equal(frm.ProgressBar1.Maximum, frm.ProgressBar1.Value)
        ' Once the run has ended, the same button closes and disposes the window.
        frm.Button1.PerformClick()
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub CloseWhileHashingAsksThenClosesWhenTheWorkerStops()
        Dim main = HashSlash.My.MyProject.Forms.Form1
        main.Show()
        Dim frm = Open(Big, "md5", "sha1", "sha256")
        main.frmList.Add(frm)
        PumpUntil(Function() frm.Label2.Text = "正在计算 MD5...")
        ' Declining the confirmation keeps the window open and in frmList, with Button1 still
        ' showing its cancel caption.
        Answer(False)
        frm.Close()
        Assert.Contains(frm, main.frmList)
        Assert.Equal("取消", frm.Button1.Text)
        ' Accepting removes the window from frmList at once but defers disposal until the worker
        ' stops, which PumpUntil waits for.
        Answer(True)
        frm.Close()
        Assert.DoesNotContain(frm, main.frmList)
        Assert.False(frm.IsDisposed)
        Assert.True(PumpUntil(Function() frm.IsDisposed))
        Assert.Equal("已取消", frm.Label2.Text)

        ' Yes while the last hash runs closes the window once it is done.
        frm = Open(Big, "ripemd160")
        PumpUntil(Function() frm.Label2.Text = "正在计算 RIPEMD160...")
        ' With only one hash running, accepting still waits for it to finish before the window is
        ' disposed.
        Answer(True)
        frm.Close()
        Assert.True(PumpUntil(Function() frm.IsDisposed))
    End Sub

End Class
