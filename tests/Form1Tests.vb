Imports Xunit

Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each fact, so every test gets its own empty temp file, and
    ''' Dispose deletes it afterwards.
    ''' </summary>
    Private ReadOnly ListFile As String = IO.Path.GetTempFileName()
    ''' <summary>
    ''' Counts Timer1 ticks for the forms this instance creates, and WaitForTick compares against
    ''' this count.
    ''' </summary>
    Private Ticks As Integer

    Public Sub New()
        Environment.SetEnvironmentVariable("USBHUB_FILE", ListFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.Delete(ListFile)
    End Sub

    ' Writes the device list, shows the window and clicks Button1 to start detection.
    Private Function Started(ParamArray Devices() As String) As Form1
        ' The list is written before the form exists, so the first tick already sees it, and
        ' Started() with no arguments leaves the file empty.
        IO.File.WriteAllLines(ListFile, Devices)
        Dim f As New Form1()
        ' This handler is added after construction, so it runs after any Tick handler the form
        ' wired up while being built, and a counted tick means that tick's work is done.
        AddHandler f.Timer1.Tick, Sub() Ticks += 1
        f.Show()
        f.Button1.PerformClick()
        Return f
    End Function

    ' Pumps messages until Timer1 has ticked once more, for at most five seconds.
    Private Sub WaitForTick()
        ' The target is one past the current count, so a tick that has already happened does not
        ' satisfy the wait; with Ticks = 3, it waits for 4.
        Dim Target As Integer = Ticks + 1, Until As Date = Now.AddSeconds(5)
        Do While Ticks < Target
            Assert.True(Now < Until, "Timer1 did not tick")
            ' A WinForms timer ticks through this thread's message loop, so without pumping, Ticks
            ' would never change and the deadline would fail the test.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ' The tree as text, a line a node: indented by depth, then its label|ImageIndex.
    Private Shared Function Tree(ByVal Nodes As TreeNodeCollection, Optional ByVal Indent As String = "") As String
        Dim Text As String = ""
        For Each Node As TreeNode In Nodes
            ' Children are indented two more spaces, and every node, the last included, ends in
            ' vbLf; an ImageIndex of -1 is the TreeNode default when no image is set.
            Text &= Indent & Node.Text & "|" & Node.ImageIndex & vbLf & Tree(Node.Nodes, Indent & "  ")
        Next
        Return Text
    End Function

    <Fact>
    Public Sub WindowOpensWithItsControlsAndImages()
        ' The window is shown without clicking anything, so this checks only the state before
        ' detection starts.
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

    <Fact>
    Public Sub Button1StartsAndStopsDetection()
        Using f As Form1 = Started("USB Root Hub|USB\ROOT_HUB\4&1")
            Assert.True(f.Timer1.Enabled)
            Assert.Equal("设备检测中...", f.Button1.Text)
            ' Right after the click, before any tick, the tree holds a single node with no image.
            Assert.Equal("正在启动检测,请稍候...|-1" & vbLf, Tree(f.TreeView1.Nodes))
            Assert.True(f.Button2.Enabled)
            ' The wait lets detection run at least once before the second click stops it.
            WaitForTick()
            f.Button1.PerformClick()
            Assert.False(f.Timer1.Enabled)
            Assert.Equal("已停止检测(&S)", f.Button1.Text)
            Assert.Equal("检测已经停止...|-1" & vbLf, Tree(f.TreeView1.Nodes))
            Assert.Equal("0000.00.00.00:00:00", f.Button3.Text)
            Assert.False(f.Button2.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TickShowsTheTimeListsTheDevicesAndBuildsTheTree()
        Using f As Form1 = Started("USB Root Hub|USB\ROOT_HUB\4&1",
                                   "Generic USB Hub|USB\VID_05E3&PID_0608\5&1",
                                   "USB Mass Storage Device|USB\VID_0781&PID_5567\6&2",
                                   "Unknown Device|USB\VID_0000&PID_0000\6&4",
                                   "USB Root Hub|USB\ROOT_HUB\4&5",
                                   "USB Composite Device|USB\VID_046D&PID_C52B\5&3")
            WaitForTick()
            ' The label must parse as a date within the five seconds WaitForTick allows.
            Assert.InRange(CDate(f.Button3.Text), Now.AddSeconds(-5), Now)
            Assert.Equal(6, f.ListBox1.Items.Count)
            Assert.Equal("Generic USB Hub|USB\VID_05E3&PID_0608\5&1|USB\VID_05E3&PID_0608\5&1", f.ListBox1.Items(1))
            ' In the expected tree, each root hub opens a group that holds the devices listed
            ' after it, and the digit after the last "&" of a DeviceID appears after 在接口:, so \6&2
            ' shows as 2.
            Assert.Equal("通用串行总线控制器|-1" & vbLf &
                         "  本机USB接口|-1" & vbLf &
                         "    通用USB集线器         |4" & vbLf &
                         "      可移动磁盘             在接口:2|4" & vbLf &
                         "      无法识别的USB设备      在接口:4|1" & vbLf &
                         "  本机USB接口|-1" & vbLf &
                         "    USB Composite Device|2" & vbLf, Tree(f.TreeView1.Nodes))
            ' A failed query skips that tick only: the next one lists the devices again.
            IO.File.Delete(ListFile)
            ' With the file gone, ReadAllLines throws inside ExecQuery, yet the tick still has to
            ' be counted for this wait to pass.
            WaitForTick()
            IO.File.WriteAllLines(ListFile, {"USB Root Hub|USB\ROOT_HUB\4&1"})
            WaitForTick()
            ' A single root hub leaves only the controller node and one group.
            Assert.Equal("通用串行总线控制器|-1" & vbLf & "  本机USB接口|-1" & vbLf, Tree(f.TreeView1.Nodes))
        End Using
    End Sub

    <Fact>
    Public Sub TreeIsRebuiltOnlyWhenTheCountChangesAndButton2Redraws()
        Using f As Form1 = Started("USB Root Hub|USB\ROOT_HUB\4&1", "Unknown Device|USB\VID_0000&PID_0000\5&1")
            WaitForTick()
            Dim Before As String = Tree(f.TreeView1.Nodes)
            IO.File.WriteAllLines(ListFile, {"USB Root Hub|USB\ROOT_HUB\4&1", "USB Mass Storage Device|USB\VID_0781&PID_5567\5&1"})
            WaitForTick()
            Assert.Equal("USB Mass Storage Device|USB\VID_0781&PID_5567\5&1|USB\VID_0781&PID_5567\5&1", f.ListBox1.Items(1))
            ' The device count stays at two, so the tree keeps its old text even though the
            ' ListBox shows the new device.
            Assert.Equal(Before, Tree(f.TreeView1.Nodes))
            ' Clicking Button2 rebuilds the tree at once, with no tick in between.
            f.Button2.PerformClick()
            Assert.Equal("通用串行总线控制器|-1" & vbLf &
                         "  本机USB接口|-1" & vbLf &
                         "    可移动磁盘            |4" & vbLf, Tree(f.TreeView1.Nodes))
        End Using
    End Sub

    <Fact>
    Public Sub EmptyListStillDrawsTheControllerNode()
        Using f As Form1 = Started()
            WaitForTick()
            Assert.Equal("通用串行总线控制器|-1" & vbLf, Tree(f.TreeView1.Nodes))
        End Using
    End Sub

    <Fact>
    Public Sub NewDevicePlaceholderForcesARebuildOnTheNextTick()
        Using f As Form1 = Started("USB Root Hub|USB\ROOT_HUB\4&1", "USB Device|USB\VID_0781&PID_5567\5&1")
            WaitForTick()
            ' Index 2 is the first device under the hub.
            Assert.Equal("    新的 USB设备 请稍候...|3", Tree(f.TreeView1.Nodes).Split(CChar(vbLf))(2))
            IO.File.WriteAllLines(ListFile, {"USB Root Hub|USB\ROOT_HUB\4&1", "USB Mass Storage Device|USB\VID_0781&PID_5567\5&1"})
            WaitForTick()
            ' The count is unchanged, yet the placeholder node still leads to a rebuild on this
            ' tick.
            Assert.Equal("    可移动磁盘            |4", Tree(f.TreeView1.Nodes).Split(CChar(vbLf))(2))
        End Using
    End Sub
End Class
