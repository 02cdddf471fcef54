''' <summary>
''' Polls WMI for USB hubs and devices on a timer and shows them as a tree. Button1 starts and stops
''' the timer. Each tick calls ListUsbDevices, which refills ListBox1 with "description|PNP
''' id|device id" rows. It rebuilds the tree through ShowTreeView only when the row count changes or
''' OldCount is zero. ShowTreeView reads the rows back out of ListBox1, so that list is the state
''' the two methods share.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Row count at the last redraw. Zero forces a redraw on the next tick, and ShowTreeView sets
    ''' it to zero while a device still has a generic placeholder description.
    ''' </summary>
    Dim OldCount As Integer = 0
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Resetting here makes the first tick after a restart always redraw.
        OldCount = 0
        TreeView1.Nodes.Clear()
        If Timer1.Enabled = True Then
            Timer1.Enabled = False
            Button1.Text = "已停止检测(&S)"
            TreeView1.Nodes.Add("检测已经停止...")
            Button3.Text = "0000.00.00.00:00:00"
            Button2.Enabled = False
        Else
            Timer1.Enabled = True
            Button1.Text = "设备检测中..."
            TreeView1.Nodes.Add("正在启动检测,请稍候...")
            Button2.Enabled = True
        End If
    End Sub
    Private Sub ListUsbDevices()
        Dim Hubs As Object, Item As Object, oWMIService As Object
        Dim C%, Hubname$, Equename$, DeviceID$
        Dim strComputer$
        strComputer = "."
        ' "." targets the local machine.
        oWMIService = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & strComputer & "\root\cimv2")
        Hubs = oWMIService.ExecQuery("Select * from Win32_USBHub") '呼叫管理
        ListBox1.Items.Clear()
        ' The handler is set only after the query, so a failure in GetObject or ExecQuery passes
        ' up to Timer1_Tick, where Resume Next absorbs it.
        On Error GoTo seExit1  '若有错误跳转到seExit1执行
        For Each Item In Hubs
            Hubname = Item.Description '名称
            DeviceID = Item.DeviceID '硬件说明
            Equename = Item.PNPDeviceID '管理装置
            ListBox1.Items.Add(Hubname & "|" & Equename & "|" & DeviceID)
        Next
        C = ListBox1.Items.Count()
        '加入树状
        Select Case OldCount
            ' The first matching case wins. If OldCount is 3 and C is 4, the tree redraws and
            ' OldCount becomes 4. On the next tick C is still 4, so no case matches. Case 0 is
            ' reached only when both values are 0.
            Case Is <> C
                OldCount = C
                Call ShowTreeView()
            Case 0
                Call ShowTreeView()
        End Select
        Exit Sub
seExit1:  '若有错误执行
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopping and restarting the timer makes the 900 ms interval count from the end of the
        ' check. A failed check is skipped, and the timer still restarts.
        On Error Resume Next
        Timer1.Enabled = False
        Button3.Text = Now
        Call ListUsbDevices()
        Timer1.Enabled = True
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect

    End Sub

    Private Sub ShowTreeView()
        TreeView1.Nodes.Clear()
        TreeView1.Nodes.Add("通用串行总线控制器") '添加控制器主节点
        Dim NewUse$, NewUs$, G$(), NewUsex$, NewChag$
        Dim i%
        ' A is the collection that new nodes go into, and hub rows move it deeper. b is True after
        ' a Generic USB Hub, so later rows get a port suffix.
        Dim RootNodes As TreeNodeCollection = TreeView1.Nodes(0).Nodes, A As TreeNodeCollection = RootNodes, b As Boolean = False '设置数字串行总线控制器 子节点集合
        For i = 0 To (ListBox1.Items.Count - 1)
            NewUs = ListBox1.Items(i).ToString()
            G = NewUs.Split("|"c)
            NewUse = G(G.Length - 1)
            ' Takes the last character of the device ID, which is the last field. An ID ending
            ' "&0&3" gives the suffix " 在接口:3".
            NewChag = Mid(NewUse, NewUse.Length, 1) '取得PnpId序列号
            NewUsex = vbNullString
            If b Then
                NewUsex = " 在接口:" & NewChag
            Else
                NewUsex = vbNullString
            End If
            Select Case G(0) '判断设备硬件说明
                Case "USB Root Hub"
                    RootNodes.Add("本机USB接口")
                    ' A root hub resets nesting to its own new node and clears the port suffix.
                    A = RootNodes(RootNodes.Count - 1).Nodes
                    b = False

                Case "Generic USB Hub"
                    A.Add("通用USB集线器         " & NewUsex)
                    A(A.Count - 1).ImageIndex = 4
                    A = A(A.Count - 1).Nodes
                    b = True
                Case "USB Mass Storage Device"
                    A.Add("可移动磁盘            " & NewUsex)
                    A(A.Count - 1).ImageIndex = 4
                Case "Unknown Device"
                    A.Add("无法识别的USB设备     " & NewUsex)
                    A(A.Count - 1).ImageIndex = 1
                Case "USB Hub"
                    A.Add("新的 USB集线器 请稍候...")
                    A(A.Count - 1).ImageIndex = 3
                    A = A(A.Count - 1).Nodes
                    ' Forces a redraw on the next tick, so the placeholder is replaced once a real
                    ' description appears.
                    OldCount = 0
                Case "Mass Storage Device"
                    A.Add("新的 大容量存储设备 请稍候...")
                    A(A.Count - 1).ImageIndex = 3
                    OldCount = 0
                Case "USB Device"
                    A.Add("新的 USB设备 请稍候...")
                    A(A.Count - 1).ImageIndex = 3
                    OldCount = 0
                Case Else
                    A.Add(G(0))
                    A(A.Count - 1).ImageIndex = 2
            End Select
        Next i
        '全展开TreeView 
        TreeView1.ExpandAll()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Rebuilds from the rows already in ListBox1 without querying WMI again.
        ShowTreeView()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

    End Sub
End Class
