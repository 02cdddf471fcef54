Imports Xunit

Public Class Form1Tests

    <Fact>
    Public Sub WindowOpensWithItsControlsAndImages()
        Using f As New Form1()
            f.Show()
            Application.DoEvents()
            Assert.Equal("FENREVIK HUB Test v0.2", f.Text)
            Assert.NotNull(f.Icon)
            Assert.Equal(0, f.TreeView1.Nodes.Count)
            Assert.Equal("启动检测(&S)", f.Button1.Text)
            Assert.Equal("刷新(&R)", f.Button2.Text)
            Assert.False(f.Button2.Enabled)
            Assert.Equal("0000.00.00.00:00:00", f.Button3.Text)
            Assert.False(f.Timer1.Enabled)
            Assert.Equal(6, f.ImageList1.Images.Count)
            Assert.Equal("选中.png", f.ImageList1.Images.Keys(5))
        End Using
    End Sub
End Class
