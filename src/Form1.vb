Public Class Form1
	' The open compute windows; each one removes itself when the user cancels it on closing.
	Public frmList As New List(Of computeForm)

	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
			' computeForm tests the exact lowercase names, so "SHA256" is passed as "sha256".
			Dim hashes As New List(Of String)
			For Each item As String In CheckedListBox1.CheckedItems
				hashes.Add(item.ToLower())
			Next
			Dim frm As New computeForm(OpenFileDialog1.FileName, hashes)
			frmList.Add(frm)
			frm.Show()
		End If
	End Sub

End Class
