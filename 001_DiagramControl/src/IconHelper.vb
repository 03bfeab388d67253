' Builds a component tree and two image lists from an XML table and icon files in an Icons folder
' beside the running executable, and lists or loads pictures from its background subfolder.
' Load_Treeview walks the rows in file order and hangs each one under the last root or child seen,
' so parents must come before their children. Each icon goes into the first list as a bitmap and
' into the second as an icon entry. The last icon file read stays readable through CurrentIcon.
Imports System.Drawing
Public Class IconHelper

    Private icfIconFile As IconFile

    ''' <summary>
    ''' Returns Nothing until Load_Treeview has read an icon, and afterwards the first image of the
    ''' last icon file read.
    ''' </summary>
    Public ReadOnly Property CurrentIcon() As IconImage
        Get
            If icfIconFile Is Nothing Then Return Nothing
            Return icfIconFile.Entries(0)
        End Get
    End Property

    ''' <summary>
    ''' The tree and both lists are cleared first, so repeated calls never duplicate entries. An
    ''' error outside the grandchild block ends the load but keeps the rows already added.
    ''' </summary>
    Public Sub Load_Treeview(ByRef tv As Windows.Forms.TreeView, ByRef imglst As System.Windows.Forms.ImageList, ByRef imglst2 As System.Windows.Forms.ImageList)
        Dim ds As New DataSet
        Dim icon As String
        Dim oldid As Integer
        Dim liste As New TreeNode
        Dim unterliste As New TreeNode
        Dim unterunterliste As New TreeNode

        imglst.Images.Clear()
        imglst2.Images.Clear()

        tv.Nodes.Clear()

        icon = ""

        Try
            ds.ReadXml(ApplicationPath() & "Icons\komponenten.xml")

            For Each r As DataRow In ds.Tables(0).Rows

                ' Example: a row with Parentid 0 and Key 3 opens a root, a later row with Parentid
                ' 3 and the two-character Key 31 becomes its child, and other rows nest under the
                ' last child.
                If r("Parentid") = 0 Then
                    liste = tv.Nodes.Add(r("Bezeichnung"))
                    If r("Icon") <> "" Then
                        icon = ApplicationPath() & "Icons\" + r("Icon")
                        Dim bitmapper As Bitmap = New Bitmap(icon.Replace("\", IO.Path.DirectorySeparatorChar))
                        imglst.Images.Add(bitmapper)
                        liste.ImageIndex = imglst.Images.Count - 1
                        liste.SelectedImageIndex = imglst.Images.Count - 1
                        liste.Tag = r("Type")
                    End If
                    ' Every top-level row becomes the parent that later second-level rows match.
                    oldid = r("Key")
                ElseIf r("Type") = "" Then
                    ' An empty Type sends a row under the current root, whatever its Parentid.
                    unterliste = liste.Nodes.Add(r("Bezeichnung"))
                    If r("Icon") <> "" Then
                        icon = ApplicationPath() & "Icons\" + r("Icon")
                        Dim bitmapper As Bitmap = New Bitmap(icon.Replace("\", IO.Path.DirectorySeparatorChar))
                        imglst.Images.Add(bitmapper)
                        unterliste.ImageIndex = imglst.Images.Count - 1
                        unterliste.SelectedImageIndex = imglst.Images.Count - 1
                        unterliste.Tag = r("Type")
                    End If
                ElseIf r("parentid") = oldid And r("key").ToString.Length = 2 Then
                    unterliste = liste.Nodes.Add(r("Bezeichnung"))
                    If r("Icon") <> "" Then
                        icon = ApplicationPath() & "Icons\" + r("Icon")
                        Dim bitmapper As Bitmap = New Bitmap(icon.Replace("\", IO.Path.DirectorySeparatorChar))
                        imglst.Images.Add(bitmapper)
                        unterliste.ImageIndex = imglst.Images.Count - 1
                        unterliste.SelectedImageIndex = imglst.Images.Count - 1
                        unterliste.Tag = r("Type")
                    End If

                Else
                    unterunterliste = unterliste.Nodes.Add(r("Bezeichnung"))
                    If r("Icon") <> "" Then
                        icon = ApplicationPath() & "Icons\" + r("Icon")
                        ' Only at this level is a bad bitmap reported per row while loading goes
                        ' on.
                        Try
                            Dim bitmapper As Bitmap = New Bitmap(icon.Replace("\", IO.Path.DirectorySeparatorChar))

                            imglst.Images.Add(bitmapper)

                            unterunterliste.ImageIndex = imglst.Images.Count - 1
                            unterunterliste.SelectedImageIndex = imglst.Images.Count - 1
                            unterunterliste.Tag = r("Type")
                        Catch ex As Exception
                            MsgBox(ex.Message)
                            ' The row keeps no icon, so its 48px copy is not read either.
                            Continue For
                        End Try
                    End If

                End If

                ' icon still holds this row's path, so the same file is read again. Both lists
                ' gain one image per row, which keeps their indexes in step.
                If r("Icon") <> "" Then
                    icfIconFile = New Drawing.IconFile(icon)
                    Dim entry As IconImage = icfIconFile.Entries(0)
                    imglst2.Images.Add(entry.Icon)
                End If
            Next

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    Public Function Load_Backgroundimage(ByVal imagename As String) As Image
        Dim bitmapper As Bitmap = New Bitmap((ApplicationPath() & "Icons\Background_Images\" & imagename).Replace("\", IO.Path.DirectorySeparatorChar))
        Return bitmapper
    End Function
    ''' <summary>
    ''' cb is late bound and needs only items.clear and items.add. Every file is listed without a
    ''' filter, and the function always returns Nothing.
    ''' </summary>
    Public Function Background_Images(ByRef cb)
        cb.items.clear()
        Dim d As New System.IO.DirectoryInfo(ApplicationPath() & "Icons\Background_Images\")
        Dim filen As System.IO.FileInfo()
        filen = d.GetFiles("*.*")

        For Each fi As System.IO.FileInfo In filen
            cb.items.add(fi.Name)
        Next

        Return Nothing
    End Function
    Public Function ApplicationPath() As String
        ' The trailing backslash lets callers append folder and file names directly.
        Return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly.Location) + "\"
    End Function
End Class
