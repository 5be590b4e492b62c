Public Class ViewerTests

    <Fact>
    Public Sub UnknownFileGivesMessage()
        Dim path As String = IO.Path.GetTempFileName
        File.WriteAllText(path, "hello")
        Using viewer As New Viewer
            viewer.Show()
            Dim text As String = ModalDialog.Answer(Sub() viewer.OpenFile(path), DialogResult.OK)
            Assert.Contains(String.Format(My.Resources.FileTypeNotRecognised, path), text)
            Assert.Empty(viewer.MdiChildren)
        End Using
    End Sub

End Class
