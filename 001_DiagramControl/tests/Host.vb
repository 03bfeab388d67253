''' <summary>
''' Hosts a DiagramControl the way the example does, and answers modal dialogs while they are shown.
''' </summary>
Module Host
    Function NewControl(Optional applikationnr As Integer = -1) As Global.DiagramControl.DiagramControl
        Static count As Integer
        count += 1
        Dim frm As New Form With {.ClientSize = New Size(1000, 650), .Text = "DiagramTest" & count}
        Dim c As New Global.DiagramControl.DiagramControl With {.Dock = DockStyle.Fill}
        frm.Controls.Add(c)
        frm.Show()
        c.ConnectionString = Environment.GetEnvironmentVariable("DIAGRAM_CONNECTION")
        c.TempFilePath = ""
        c.Mitarbeiternr = 42
        c.Init_Diagram()
        If applikationnr >= 0 Then c.ApplikationNr = applikationnr
        Application.DoEvents()
        Return c
    End Function

    ''' <summary>An absolute, lower-case folder, as a file dialog or a host hands it in.</summary>
    Function LowerCaseFolder() As String
        Return IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "diagramtest")).FullName & IO.Path.DirectorySeparatorChar
    End Function

    Sub Close(c As Control)
        c.FindForm().Dispose()
    End Sub

    ''' <summary>Runs answer on the first modal form of type T, once its loop shows it.</summary>
    Sub WhenShown(Of T As Form)(answer As Action(Of T))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms
                    If TypeOf f Is T AndAlso f.Visible AndAlso f.Modal Then
                        timer.Dispose()
                        answer(CType(f, T))
                        Return
                    End If
                Next
            End Sub
        timer.Start()
    End Sub

    ''' <summary>Runs action, closing and counting the error messages (message boxes, unhandled-exception dialogs) shown meanwhile.</summary>
    Function Errors(action As Action) As Integer
        Dim closed As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms
                    If f.Visible AndAlso f.Modal AndAlso (TypeOf f Is ThreadExceptionDialog OrElse f.GetType().Name = "MessageBoxForm") AndAlso closed.Add(f) Then
                        f.Close()
                        Return
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return closed.Count
    End Function

    ''' <summary>A fresh application number, so tests sharing the database don't meet.</summary>
    Function NewApplikationNr() As Integer
        Static nr As Integer = CInt(Date.Now.Ticks Mod 100000) * 100
        nr += 1
        Return nr
    End Function

    ''' <summary>Drops a component of the symbol tree on the canvas at a client point, as a drag from the tree does.</summary>
    Function Drop(c As Global.DiagramControl.DiagramControl, component As TreeNode, x As Integer, y As Integer) As MindFusion.Diagramming.ShapeNode
        c.TreeObjekte.SelectedNode = component
        Dim screen = c.DiagramView1.PointToScreen(New Point(x, y))
        Raise(c.DiagramView1, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.Text, component.ToString), 1, screen.X, screen.Y, DragDropEffects.Copy, DragDropEffects.Copy))
        Return CType(c.Diagram1.Nodes(c.Diagram1.Nodes.Count - 1), MindFusion.Diagramming.ShapeNode)
    End Function

    Function Component(c As Global.DiagramControl.DiagramControl, i As Integer) As TreeNode
        Return c.TreeObjekte.Nodes(0).Nodes(0).Nodes(i)
    End Function

    ''' <summary>Reads the database behind the control directly.</summary>
    Function Query(sql As String, ParamArray values As Object()) As DataTable
        Using cn As New SqlClient.SqlConnection(Environment.GetEnvironmentVariable("DIAGRAM_CONNECTION")), da As New SqlClient.SqlDataAdapter(sql, cn)
            For i = 0 To values.Length - 1
                da.SelectCommand.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Dim t As New DataTable
            da.Fill(t)
            Return t
        End Using
    End Function
End Module

''' <summary>Reaches the control's private fields, and gives its controls a user's input through their protected raisers.</summary>
Module Reach
    Function Field(obj As Object, name As String) As Object
        Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        Dim p = obj.GetType().GetProperty(name, flags)
        If p IsNot Nothing Then Return p.GetValue(obj)
        Return obj.GetType().GetField(name, flags).GetValue(obj)
    End Function

    Function NodeType(c As Global.DiagramControl.DiagramControl) As Integer
        Return CInt(Field(c, "NodeType"))
    End Function

    Sub Raise(target As Object, method As String, e As EventArgs)
        target.GetType().GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
        Application.DoEvents()
    End Sub

    Sub Click(view As Control, x As Integer, y As Integer)
        Raise(view, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
        Raise(view, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    Sub DragMouse(view As Control, x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
        Raise(view, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, x1, y1, 0))
        Raise(view, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, (x1 + x2) \ 2, (y1 + y2) \ 2, 0))
        Raise(view, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, x2, y2, 0))
        Raise(view, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, x2, y2, 0))
    End Sub

    ''' <summary>Presses the button captioned text on a Windows Forms common dialog's form.</summary>
    Sub Press(dialog As Form, text As String)
        dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = text).PerformClick()
    End Sub

    ''' <summary>Drags with the real mouse, through the X server, from one screen point to another.</summary>
    Sub MouseDrag(from As Point, target As Point)
        Dim steps = String.Join(" ", Enumerable.Range(1, 8).Select(Function(i) $"mousemove {from.X + i * 3} {from.Y + i} sleep 0.05"))
        Shell($"xdotool mousemove {from.X} {from.Y} sleep 0.2 mousedown 1 sleep 0.1 {steps} mousemove {target.X - 5} {target.Y} sleep 0.2 mousemove {target.X} {target.Y} sleep 0.2 mouseup 1", AppWinStyle.Hide, False)
        Dim until = Date.Now.AddSeconds(4)
        While Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>Holds the real Shift key, through the X server, while action runs.</summary>
    Sub WithShift(c As Control, action As Action)
        c.FindForm().Activate()
        Xdotool("search --name ^" & c.FindForm().Text & "$ windowfocus --sync")
        Xdotool("keydown shift")
        Try
            action()
        Finally
            Xdotool("keyup shift")
        End Try
    End Sub

    Private Sub Xdotool(args As String)
        Shell("xdotool " & args, AppWinStyle.Hide, True)
        For i = 1 To 5
            Threading.Thread.Sleep(40)
            Application.DoEvents()
        Next
    End Sub
End Module
