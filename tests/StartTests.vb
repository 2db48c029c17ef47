Public Class StartTests
    <Fact>
    Public Sub FormularWirdErzeugt()
        Using f As New frmZither()
            Assert.NotNull(f.panNotenblatt)
            Assert.Equal(9, f.VScrollBar1.Maximum)
        End Using
    End Sub
End Class
