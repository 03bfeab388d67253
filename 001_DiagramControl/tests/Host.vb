''' <summary>
''' Hosts a DiagramControl the way the example does, and answers modal dialogs while they are shown.
''' </summary>
Module Host
    Function NewControl(Optional applikationnr As Integer = -1) As Global.DiagramControl.DiagramControl
        Dim frm As New Form With {.ClientSize = New Size(1000, 650)}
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

    Sub Close(c As Control)
        c.FindForm().Dispose()
    End Sub

    ''' <summary>Runs answer on the first visible form of type T, once a modal loop shows it.</summary>
    Sub WhenShown(Of T As Form)(answer As Action(Of T))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms
                    If TypeOf f Is T AndAlso f.Visible Then
                        timer.Dispose()
                        answer(CType(f, T))
                        Return
                    End If
                Next
            End Sub
        timer.Start()
    End Sub

    ''' <summary>A fresh application number, so tests sharing the database don't meet.</summary>
    Function NewApplikationNr() As Integer
        Static nr As Integer = CInt(Date.Now.Ticks Mod 100000) * 100
        nr += 1
        Return nr
    End Function

    '''<summary>Drops a component of the symbol tree on the canvas at a client point, as a drag from the tree does.</summary>
    Function Drop(c As Global.DiagramControl.DiagramControl, component As TreeNode, x As Integer, y As Integer) As MindFusion.Diagramming.ShapeNode
        c.TreeObjekte.SelectedNode = component
        Dim screen = c.DiagramView1.PointToScreen(New Point(x, y))
        Raise(c.DiagramView1, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.Text, component.ToString), 1, screen.X, screen.Y, DragDropEffects.Copy, DragDropEffects.Copy))
        Return CType(c.Diagram1.Nodes(c.Diagram1.Nodes.Count - 1), MindFusion.Diagramming.ShapeNode)
    End Function

    '''<summary>Reads the database behind the control directly.</summary>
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

''' <summary>Reaches the control's private fields and the controls' protected event raisers, as a user's input would.</summary>
Module Reach
    Function Field(obj As Object, name As String) As Object
        Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        Dim p = obj.GetType().GetProperty(name, flags)
        If p IsNot Nothing Then Return p.GetValue(obj)
        Return obj.GetType().GetField(name, flags).GetValue(obj)
    End Function

    Sub Raise(ctl As Control, method As String, e As EventArgs)
        Dim m = GetType(Control).GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        If ctl.GetType().GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing) IsNot Nothing Then
            m = ctl.GetType().GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing)
        End If
        m.Invoke(ctl, {e})
        Application.DoEvents()
    End Sub
End Module
