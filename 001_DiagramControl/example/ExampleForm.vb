''' <summary>
''' The host's part: a form holding the control. Command line:
''' ConnectionString TempFilePath Mitarbeiternr ApplikationNr
''' </summary>
Public Class ExampleForm
    Inherits Form

    Friend WithEvents Diagram As New DiagramControl.DiagramControl

    Public Sub New()
        Dim args = My.Application.CommandLineArgs
        Text = "DiagramControl"
        ClientSize = New Size(1000, 650)
        Diagram.Dock = DockStyle.Fill
        Controls.Add(Diagram)
        Diagram.ConnectionString = args(0)
        Diagram.TempFilePath = args(1)
        Diagram.Mitarbeiternr = CInt(args(2))
        Diagram.Init_Diagram()
        Diagram.ApplikationNr = CInt(args(3))
    End Sub
End Class
