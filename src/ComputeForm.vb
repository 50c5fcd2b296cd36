' Computes the requested digests of one file on a BackgroundWorker and lists each result as a row
' of name and lowercase or uppercase hex text. The constructor stores the path and the wanted
' names, Shown starts the worker, and DoWork visits the names in a fixed order, calling checksum
' on the worker thread and marshalling every progress step and result row to the UI through
' Invoke. Button1's caption doubles as the run state: it stays "取消" until DoWork ends, which
' decides whether clicking it cancels or closes. Closing while running is deferred through doClose
' until RunWorkerCompleted fires.
Imports System.IO, System.Text, System.Security.Cryptography
Public Class computeForm
    ''' <summary>
    ''' Lowercase digest names; only "md5", "sha1", "sha256", "sha384", "sha512", "ripemd160" and
    ''' "crc32" are acted on by DoWork.
    ''' </summary>
    Dim hashes As List(Of String)
    Dim fileToHash As String
    Dim doClose As Boolean = False
    ''' <summary>
    ''' Builds the reflected CRC-32 table, then folds the file through it in 4096-byte reads,
    ''' returning eight uppercase hex digits, or an empty string on any exception.
    ''' </summary>
    Public Function GetCRC32(ByVal sFileName As String) As String
        Try
            Dim FS As FileStream = New FileStream(sFileName, FileMode.Open, FileAccess.Read, FileShare.Read, 8192)
            Dim CRC32Table(256) As Integer
            Dim dwPolynomial As Integer = &HEDB88320
            Dim dwCrc As Integer
            Dim i, j As Integer
            Dim bDataBuf(4096) As Byte
            Dim iBytesRead As Integer

            dwCrc = &HFFFFFFFF
            iBytesRead = FS.Read(bDataBuf, 0, 4096)

            ' 创建 CRC 表  
            For i = 0 To 256 - 1
                Dim dwCrcTmp As Integer = i
                For j = 8 To 1 Step -1
                    If (dwCrcTmp And 1) Then
                        ' Integer is signed, so a plain shift would drag in the sign bit; clearing
                        ' bit 0, dividing by 2 and masking to 31 bits gives a logical right shift,
                        ' e.g. &HFFFFFFFF becomes 4294967294 \ 2 = &H7FFFFFFF.
                        dwCrcTmp = ((dwCrcTmp And 4294967294) \ 2) And 2147483647
                        dwCrcTmp = dwCrcTmp Xor dwPolynomial
                    Else
                        dwCrcTmp = ((dwCrcTmp And 4294967294) \ 2) And 2147483647
                    End If
                Next
                CRC32Table(i) = dwCrcTmp
            Next

            ' Read returns 0 only at end of file; each pass uses just the first iBytesRead bytes
            ' of the buffer.
            While (iBytesRead > 0)
                For i = 0 To iBytesRead - 1
                    ' Low byte of the register xor the data byte is always 0 to 255, so it fits a
                    ' Byte table index.
                    Dim index As Byte = (dwCrc And 255) Xor bDataBuf(i)
                    ' Same logical-shift trick by 8 bits: &HFFFFFFFF masks to 4294967040, \ 256
                    ' gives &H00FFFFFF.
                    dwCrc = ((dwCrc And 4294967040) \ 256) And 16777215
                    dwCrc = dwCrc Xor CRC32Table(index)
                Next
                iBytesRead = FS.Read(bDataBuf, 0, 4096)
            End While
            FS.Close()

            ' Inverting the all-ones start gives standard CRC-32. Hex gives uppercase, padded to
            ' eight digits, e.g. &H00ABCDEF shows as "00ABCDEF". An empty file gives "00000000".
            Return Hex(Not (dwCrc)).PadLeft(8, "0"c)
        Catch ex As Exception
            Return ""
        End Try
    End Function

	''' <summary>
	''' Returning inside Using still disposes the stream; for "crc32" GetCRC32 reads the file
	''' through its own stream instead.
	''' </summary>
	Public Function checksum(ByVal filePath As String, ByVal hashType As String) As String
		Using fs As New FileStream(filePath, FileMode.Open, FileAccess.Read)
            If hashType = "crc32" Then
                Return GetCRC32(filePath)
            End If
            ' Typed Object, so ComputeHash is late-bound; a name matching no branch leaves Nothing
            ' and the call throws, which DoWork's Catch reports.
            Dim reader As Object = Nothing
            If hashType = "md5" Then
                reader = New MD5CryptoServiceProvider()
            ElseIf hashType = "sha1" Then
                reader = New SHA1CryptoServiceProvider()
            ElseIf hashType = "sha256" Then
                reader = New SHA256CryptoServiceProvider()
            ElseIf hashType = "sha384" Then
                reader = New SHA384CryptoServiceProvider()
            ElseIf hashType = "sha512" Then
                reader = New SHA512CryptoServiceProvider()
            ElseIf hashType = "ripemd160" Then
                reader = New RIPEMD160Managed()
            End If
            Return ByteArrayToString(reader.ComputeHash(fs))
        End Using
	End Function

	''' <summary>
	''' Two hex digits per byte, then lowercased, e.g. {&amp;HAB, &amp;H01} gives "ab01"; the CRC32
	''' text is not passed through here and stays uppercase.
	''' </summary>
	Private Function ByteArrayToString(ByVal arrInput() As Byte) As String
		Dim sb As New StringBuilder(arrInput.Length * 2)
		For i As Integer = 0 To arrInput.Length - 1
			sb.Append(arrInput(i).ToString("X2"))
		Next
		Return sb.ToString().ToLower()
	End Function

	Public Sub New(ByVal filename As String, ByVal hashesToCompute As List(Of String))
		Try
			InitializeComponent()
			fileToHash = filename
			Me.Text = Path.GetFileName(filename)
			hashes = hashesToCompute
		Catch ex As Exception

		End Try
	End Sub

	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
		Try
            ' Copies the hash column of the first selected row; with nothing selected the index
            ' throws and is ignored.
            Clipboard.SetText(ListView1.SelectedItems(0).SubItems(1).Text)
        Catch ex As Exception

        End Try
	End Sub

	Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
		Try
			' Controls are touched only on the UI thread, through Invoke; the worker waits for each.
			Me.Invoke(Sub()
				Label2.Text = "正在初始化..."
				' Each digest takes two steps, one before and one after hashing, e.g. {"md5",
				' "crc32"} gives a maximum of 4.
				ProgressBar1.Maximum = hashes.Count * 2
			End Sub)

			' The order of the blocks below, not the order of the list, fixes the order of rows.
			If hashes.Contains("md5") Then
				' Cancellation is seen only between digests; one already being computed finishes
				' and is listed first.
				If BackgroundWorker1.CancellationPending Then
					GoTo ThreadCancelled
				End If
				Me.Invoke(Sub()
					ProgressBar1.Value += 1
					Label2.Text = "正在计算 MD5..."
				End Sub)
                ' Hashing runs outside Invoke so the UI thread is not blocked while the file is
                ' read.
                Dim hash As String = checksum(fileToHash, "md5")
				Me.Invoke(Sub()
					ListView1.Items.Add("MD5").SubItems.Add(hash)
					ProgressBar1.Value += 1
					' The copy-all button becomes usable once at least one row exists, which
					' Button3_Click relies on.
					Button3.Enabled = True
				End Sub)
			End If

			If hashes.Contains("sha1") Then
				If BackgroundWorker1.CancellationPending Then
					GoTo ThreadCancelled
				End If
				Me.Invoke(Sub()
					ProgressBar1.Value += 1
					Label2.Text = "正在计算 SHA1..."
				End Sub)
				Dim hash As String = checksum(fileToHash, "sha1")
				Me.Invoke(Sub()
					ListView1.Items.Add("SHA1").SubItems.Add(hash)
					ProgressBar1.Value += 1
					Button3.Enabled = True
				End Sub)
			End If

			If hashes.Contains("sha256") Then
				If BackgroundWorker1.CancellationPending Then
					GoTo ThreadCancelled
				End If
				Me.Invoke(Sub()
					ProgressBar1.Value += 1
					Label2.Text = "正在计算 SHA256..."
				End Sub)
                Dim hash As String = checksum(fileToHash, "sha256")
				Me.Invoke(Sub()
					ListView1.Items.Add("SHA256").SubItems.Add(hash)
					ProgressBar1.Value += 1
					Button3.Enabled = True
				End Sub)
			End If

			If hashes.Contains("sha384") Then
				If BackgroundWorker1.CancellationPending Then
					GoTo ThreadCancelled
				End If
				Me.Invoke(Sub()
					ProgressBar1.Value += 1
					Label2.Text = "正在计算 SHA384..."
				End Sub)
				Dim hash As String = checksum(fileToHash, "sha384")
				Me.Invoke(Sub()
					ListView1.Items.Add("SHA384").SubItems.Add(hash)
					ProgressBar1.Value += 1
					Button3.Enabled = True
				End Sub)
			End If

			If hashes.Contains("sha512") Then
				If BackgroundWorker1.CancellationPending Then
					GoTo ThreadCancelled
				End If
				Me.Invoke(Sub()
					ProgressBar1.Value += 1
					Label2.Text = "正在计算 SHA512..."
				End Sub)
                Dim hash As String = checksum(fileToHash, "sha512")
				Me.Invoke(Sub()
					ListView1.Items.Add("SHA512").SubItems.Add(hash)
					ProgressBar1.Value += 1
					Button3.Enabled = True
				End Sub)
			End If

			If hashes.Contains("ripemd160") Then
				If BackgroundWorker1.CancellationPending Then
					GoTo ThreadCancelled
				End If
				Me.Invoke(Sub()
					ProgressBar1.Value += 1
					Label2.Text = "正在计算 RIPEMD160..."
				End Sub)
                Dim hash As String = checksum(fileToHash, "ripemd160")
				Me.Invoke(Sub()
					ListView1.Items.Add("RIPEMD160").SubItems.Add(hash)
					ProgressBar1.Value += 1
					Button3.Enabled = True
				End Sub)
			End If

			If hashes.Contains("crc32") Then
				If BackgroundWorker1.CancellationPending Then
					GoTo ThreadCancelled
				End If
				Me.Invoke(Sub()
					ProgressBar1.Value += 1
					Label2.Text = "正在计算 CRC32..."
				End Sub)
				Dim hash As String = checksum(fileToHash, "crc32")
				Me.Invoke(Sub()
					ListView1.Items.Add("CRC32").SubItems.Add(hash)
					ProgressBar1.Value += 1
					Button3.Enabled = True
				End Sub)
			End If

			Me.Invoke(Sub()
				Label2.Text = "所有哈希值计算完毕！"
				Button1.Text = "关闭"
			End Sub)

			' Skips the cancelled status below on normal completion.
			Exit Sub

ThreadCancelled:
			Me.Invoke(Sub()
				Label2.Text = "已取消"
				Button1.Text = "关闭"
				' Fills the bar so a cancelled run does not look stalled.
				ProgressBar1.Value = ProgressBar1.Maximum
			End Sub)
		Catch ex As Exception
			' An error, such as an unreadable file, ends the work and is shown in the status.
			Me.Invoke(Sub()
				Label2.Text = "出错：" & ex.Message
				Button1.Text = "关闭"
			End Sub)
		End Try
	End Sub

	Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
		Button2.Enabled = ListView1.SelectedItems.Count > 0
	End Sub

	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		' CancelAsync only sets CancellationPending; DoWork acts on it before the next digest.
		If Button1.Text = "取消" Then
			BackgroundWorker1.CancelAsync()
		Else
			Me.Close()
		End If
		BackgroundWorker1.Dispose()
	End Sub

	Private Sub computeForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		' While running, the close is always vetoed; only on Yes is the form unlisted,
		' cancellation requested and doClose set, and No or Cancel leaves it open and working.
		If Button1.Text = "取消" Then
			e.Cancel = True
			If MsgBox("您是否要取消当前操作？", vbExclamation + vbYesNoCancel, "警告") = MsgBoxResult.Yes Then
				Form1.frmList.Remove(Me)
				' RunWorkerCompleted is raised on the UI thread, so it cannot run before this
				' handler sets doClose.
				Button1.PerformClick()
				doClose = True
			End If
		End If
	End Sub

	Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
		BackgroundWorker1.Dispose()
		' doClose is set only after the user confirms in FormClosing, so the close waits until the
		' worker stops, however the work ended: cancelled, finished or failed.
		If doClose = True Then Me.Close()
	End Sub

	Private Sub computeForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
		' Hashing starts as soon as the form is shown. Under Mono, Load comes before the window's
		' thread is recorded, so an Invoke made that early would run on the worker's thread.
		BackgroundWorker1.RunWorkerAsync()
	End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim oString As String = Nothing
        For Each item As ListViewItem In ListView1.Items
            ' Each line is "TYPE: hash" followed by a newline; the last newline is removed below.
            oString &= (item.Text) & ": " & item.SubItems(1).Text & vbNewLine
        Next
        oString = oString.Remove(oString.Length - vbNewLine.Length)
        Clipboard.SetText(oString)
    End Sub

    Private Sub Button3_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Button3.ControlAdded
        ' Raised when a child control is put inside Button3, not when rows are added to the list.
        MsgBox("已添加项目")
    End Sub

End Class
