Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml

Public Class XMLTreeView

#Disable Warning BC40001 ' Il tipo o il membro è obsoleto.
    ''' <summary>
    ''' Returns the low 32 bits of the size on disk and writes the high 32 bits to lpFileSizeHigh.
    ''' </summary>
    <DllImport("kernel32.dll")>
    Private Shared Function GetCompressedFileSizeW(<InAttribute(), MarshalAs(UnmanagedType.LPWStr)> ByVal lpFileName As String, <Out(), MarshalAs(UnmanagedType.U4)> ByRef lpFileSizeHigh As UInteger) As UInteger : End Function

    ''' <summary>
    ''' Returns zero on failure; SetLastError lets a following Win32Exception pick up the system
    ''' error code.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Shared Function GetDiskFreeSpaceW(<InAttribute(), MarshalAs(UnmanagedType.LPWStr)> ByVal lpRootPathName As String, <Out()> ByRef lpSectorsPerCluster As UInteger, <Out()> ByRef lpBytesPerSector As UInteger, <Out()> ByRef lpNumberOfFreeClusters As UInteger, <Out()> ByRef lpTotalNumberOfClusters As UInteger) As Integer : End Function
#Enable Warning BC40001 ' Il tipo o il membro è obsoleto.

    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub

    Public WriteOnly Property LoadXmlDocument() As String
        Set(ByVal value As String)
            Dim doc As XmlDocument = New XmlDocument()
            ' Line breaks are turned into "|" and then split on, giving one template row per line
            ' in the form path, tab, caption, as FindRowTemplate reads it.
            Dim sTemplate() As String = My.Resources.Modello_XML.Replace(Environment.NewLine, "|").Split("|")
            Dim oFile As New FileInfo(value)

            doc.Load(value)

            LabelErrorCode.Text = String.Empty
            ' Keeps the text after the last backslash, so C:\in\a.xml gives a.xml; a path with no
            ' backslash stays whole because LastIndexOf returns -1.
            LabelFileName.Text = value.Substring(value.LastIndexOf("\") + 1)
            LabelFileSize1.Text = Convert.ToString(GetFileSizeOnDisk(value)) & " " & ("(KByte)")
            LoadTreeFromXmlDocument(doc, sTemplate)
            TreeView_XML.SelectedNode = TreeView_XML.Nodes(0)
        End Set
    End Property

    ''' <summary>
    ''' Must run after LoadXmlDocument, because code 00400 searches the tree that LoadXmlDocument
    ''' built.
    ''' </summary>
    Public WriteOnly Property LoadErrorsInDocument() As String
        Set(ByVal value As String)
            ' Example: "Esito con errori Notifica di scarto:  Errore 00001Errore 00200" loses its
            ' prefix, becomes ",00001,00200" after the replacement, and splits into "00001" and
            ' "00200".
            Dim Errors() As String = value.Replace("Esito con errori Notifica di scarto:  ", "").Replace("Errore 0", ",0").Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries).Where(Function(s) Not String.IsNullOrWhiteSpace(s)).Select(Function(s) s.Trim).ToArray

            ' Both indices walk backward so RemoveAt does not shift controls that have not been
            ' visited yet; names containing "LB" mark the labels created below, so each call
            ' starts from a clean form.
            Dim myindex As Integer = Me.Controls.Count - 1
            Dim myindex1 As Integer = TreeView_XML.Controls.Count - 1
            LabelErrorCode.Text = Join(Errors, Environment.NewLine)
            Do While myindex >= 0
                If Me.Controls(myindex).Name.IndexOf("LB") >= 0 Then
                    Me.Controls.RemoveAt(myindex)
                ElseIf Me.Controls(myindex).Name.IndexOf("TreeView") >= 0 Then
                    ' The tree colour goes back to neutral here and turns orange again only if a
                    ' 00106, 00200 or 00201 code is present.
                    Me.Controls(myindex).BackColor = Color.WhiteSmoke
                    Do While myindex1 >= 0
                        If Me.Controls(myindex).Controls(myindex1).Name.IndexOf("LB") >= 0 Then
                            Me.Controls(myindex).Controls.RemoveAt(myindex1)
                        End If
                        myindex1 -= 1
                    Loop
                End If
                myindex -= 1
            Loop

            Me.Refresh()
            ' Layout is suspended while the labels are added and resumed once at the end.
            Me.SuspendLayout()

            Dim oFont As New Font(LabelFileName.Font.FontFamily, LabelFileName.Font.Size - 2, FontStyle.Bold)
            For i As Integer = 0 To Errors.Length - 1
                ' Tag holds the bare code so CheckControlsExists can find earlier labels of the
                ' same group; Name is "LB" plus the 1-based position, which the cleanup loop above
                ' matches.
                Dim oLabelError As New Label() With {.Tag = Errors(i), .Font = oFont, .AutoSize = True, .Name = "LB" & Convert.ToString(i + 1), .ForeColor = Color.Red}

                Select Case Errors(i)
                    Case "00001", "00002", "00003"
                        ' File-level codes sit 17 pixels below the file-name label; 00003 is
                        ' aligned under the size label instead.
                        Dim iY As Integer = LabelFileName.Top + 17
                        Dim iX As Integer = IIf(Errors(i) = "00003", LabelFileSize1.Left, LabelFileName.Left)

                        oLabelError.Location = New Point(iX, iY)

                        Dim oExistentLabels() As Label = Nothing
                        Select Case Errors(i)
                            Case "00001"
                                LabelFileName.ForeColor = Color.Red
                                oLabelError.Text = "00001: Nome file non valido"
                                oExistentLabels = CheckControlsExists({"00001", "00002"})
                            Case "00002"
                                LabelFileName.ForeColor = Color.Red
                                oLabelError.Text = "00002: Nome file duplicato"
                                oExistentLabels = CheckControlsExists({"00001", "00002"})
                            Case "00003"
                                LabelFileSize1.ForeColor = Color.OrangeRed
                                oLabelError.Text = "00003: Le dimensioni del file superano quelle ammesse"
                        End Select

                        ' The search ran before this label was added, so it only sees earlier
                        ' ones. If one exists, it moves 55 pixels left and the new label 120
                        ' pixels right so the two fit side by side.
                        If Not oExistentLabels Is Nothing AndAlso oExistentLabels.Length > 0 Then
                            oExistentLabels(0).Left -= 55
                            oLabelError.Left += 120
                        End If

                        Me.Controls.Add(oLabelError)
                        oLabelError.SendToBack()
                    Case "00106", "00200", "00201"
                        ' Format codes are placed inside the tree, anchored to its top-right
                        ' corner, and turn its background orange.
                        oLabelError.Parent = TreeView_XML
                        TreeView_XML.BackColor = Color.FromArgb(255, 170, 0)

                        oLabelError.TextAlign = ContentAlignment.MiddleRight
                        oLabelError.ForeColor = Color.Red
                        oLabelError.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                        Dim oExistentLabels() As Label = Nothing
                        Select Case Errors(i)
                            Case "00106"
                                oLabelError.Text = "00106: File / archivio vuoto o corrotto"
                                oExistentLabels = CheckControlsExists({"00106", "00200", "00201"})
                            Case "00200"
                                oLabelError.Text = "00200: File non conforme al formato"
                                oExistentLabels = CheckControlsExists({"00106", "00200", "00201"})
                            Case "00201"
                                oLabelError.Text = "00201: Riscontrati più di 50 errori di formato"
                                oExistentLabels = CheckControlsExists({"00106", "00200", "00201"})
                        End Select
                        ' The label is placed 30 pixels in from the tree's right edge, measured
                        ' from the label's current width.
                        oLabelError.Location = New Point(TreeView_XML.Width - (oLabelError.Width + 30), 2)
                        ' The parent was set before the search, so the result includes this label.
                        ' It moves down 15 pixels per position: for example, the label of this
                        ' group found at index 1 drops 15 pixels, stacking under the first.
                        If Not oExistentLabels Is Nothing AndAlso oExistentLabels.Length > 0 Then
                            For u As Integer = 1 To oExistentLabels.Length - 1
                                oExistentLabels(u).Top += If(oExistentLabels(u).Name = oLabelError.Name, 15 * u, 0)
                            Next
                        End If
                    Case "00400"
                        Dim oNodes() As TreeNode = TreeView_XML.Nodes.Find("2.2.1.12", True)

                        For Each oNode As TreeNode In oNodes
                            Dim oParent As TreeNode = oNode.Parent

                            If oParent.Nodes("2.2.1.14") Is Nothing AndAlso Val(oParent.Nodes("2.2.1.12").FirstNode.Text) = 0 Then
                                oNode.NodeFont = New Font(TreeView_XML.Font, FontStyle.Bold)
                                oNode.ForeColor = Color.Red

                                oLabelError.Parent = TreeView_XML
                                oLabelError.ForeColor = Color.Red
                                oLabelError.Visible = oNode.IsVisible
                                oLabelError.Location = New Point(oNodes.First.Bounds.X + oNodes.First.Bounds.Width + 20, 0)
                                oLabelError.Text = "2.2.1.14 <Natura> non presente a fronte di 2.2.1.12 <AliquotaIVA> pari a zero"

                                ' The Tag makes TreeView_XML_DrawNode write the message beside the
                                ' node and makes NodeBounds widen its clickable area.
                                oNode.Tag = oLabelError.Text
                            End If
                        Next
                End Select

                oLabelError = Nothing
            Next

            Me.ResumeLayout()
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Collects labels whose Tag is one of the given codes, first among the form's own controls and
    ''' then among the children of the control keyed "TreeView". The array always keeps one spare
    ''' last slot; each match fills it and then grows the array by one, and the final ReDim drops
    ''' the spare. Two matches give three slots trimmed to two, and no match gives an empty array.
    ''' </summary>
    Private Function CheckControlsExists(Errors() As String) As Label()
        Dim ar(0) As Label

        For Each ctrl As Control In Me.Controls
            If TypeOf (ctrl) Is Label AndAlso Errors.Contains(CStr(ctrl.Tag)) Then
                ar(ar.Count - 1) = ctrl
                ReDim Preserve ar(ar.Count)
            End If
        Next

        For Each ctrl As Control In Me.Controls("TreeView").Controls
            If TypeOf (ctrl) Is Label AndAlso Errors.Contains(CStr(ctrl.Tag)) Then
                ar(ar.Count - 1) = ctrl
                ReDim Preserve ar(ar.Count)
            End If
        Next
        ReDim Preserve ar(ar.Count - 2)

        Return ar
    End Function

    ''' <summary>
    ''' Returns the space the file takes on disk in KB, rounded up to whole clusters. With 8 sectors
    ''' of 512 bytes (4096-byte clusters), a 5000-byte file needs 2 clusters, or 8192 bytes, so 8 is
    ''' returned. Any exception is logged and 0 is returned.
    ''' </summary>
    Private Function GetFileSizeOnDisk(File As String) As Double
        Dim info As New FileInfo(File)
        Dim sectorsPerCluster, bytesPerSector As UInteger
        Dim temp As UInteger

        Try
            ' The free and total cluster counts both go into the same throwaway variable, since
            ' only the sector sizes are used.
            Dim result As Integer = GetDiskFreeSpaceW(info.Directory.Root.FullName, sectorsPerCluster, bytesPerSector, temp, temp)
            If result = 0 Then
                Throw New Win32Exception()
            End If

            Dim clusterSize As UInteger = sectorsPerCluster * bytesPerSector
            Dim fileSizeLow, fileSizeHigh As UInteger
            fileSizeLow = GetCompressedFileSizeW(File, fileSizeHigh)
            ' The high word is widened to 64 bits before the shift so its bits land above bit 32
            ' instead of being lost.
            Dim size As Long = Convert.ToInt64(fileSizeHigh) << 32 Or fileSizeLow
            ' Ceiling division: adding clusterSize - 1 rounds any partial cluster up to a whole
            ' one.
            Dim clusters As Long = (size + clusterSize - 1) \ clusterSize
            Dim ret As Double = ((clusters * clusterSize / 1024))

            Return ret
        Catch ex As Exception
            Debug.LOG("ERRORE GetFileSizeOnDisk -" + ex.Message)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the tree from the root's children. A child named namespace is skipped only when it
    ''' has neither children nor a name attribute. Any exception is logged and ends the build,
    ''' leaving the nodes already added.
    ''' </summary>
    Private Sub LoadTreeFromXmlDocument(ByVal Document As XmlDocument, Template() As String)
        Try
            Me.TreeView_XML.Nodes.Clear()
            For Each node As XmlNode In Document.DocumentElement.ChildNodes
                If node.Name <> "namespace" OrElse node.ChildNodes.Count <> 0 OrElse Not String.IsNullOrEmpty(GetAttributeText(node, "name")) Then
                    AddNode(Me.TreeView_XML.Nodes, node, Template)
                End If
            Next

            Me.TreeView_XML.ExpandAll()
        Catch ex As Exception
            Debug.LOG("ERRORE LoadTreeFromXmlDocument -" + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Elements with children become blue tree nodes and recurse into their children. Childless
    ''' nodes, such as text values, become plain leaves showing their name attribute or their
    ''' trimmed outer XML.
    ''' </summary>
    Private Sub AddNode(ByVal nodes As TreeNodeCollection, ByVal inXmlNode As XmlNode, Template() As String)
        Dim sName As String
        If inXmlNode.HasChildNodes Then
            sName = GetAttributeText(inXmlNode, "name")
            If String.IsNullOrEmpty(sName) Then
                ' Without a space, IndexOf gives -1 and the whole element name is kept.
                sName = inXmlNode.Name.Substring(inXmlNode.Name.IndexOf(" ") + 1)
            End If
            Dim oTreeNode As TreeNode = New TreeNode(sName)
            If inXmlNode.Name Like "FatturaElettronica*" Then
                oTreeNode.NodeFont = New Font(Me.TreeView_XML.Font, FontStyle.Bold)
            End If
            ' The node is added before FullPath is read, because FullPath needs the owning
            ' TreeView; by then its ancestors already carry their template captions.
            nodes.Add(oTreeNode)
            oTreeNode.Text = FindRowTemplate(Template.ToList, oTreeNode.FullPath)
            ' The first space-separated word of the caption becomes the key that Nodes.Find and
            ' Nodes(key) use in LoadErrorsInDocument.
            oTreeNode.Name = oTreeNode.Text.Split(" ")(0)
            oTreeNode.ForeColor = Color.Blue

            For i As Integer = 0 To inXmlNode.ChildNodes.Count - 1
                Dim childNode As XmlNode = inXmlNode.ChildNodes(i)
                AddNode(oTreeNode.Nodes, childNode, Template)

                oTreeNode.EnsureVisible()
                With oTreeNode.Nodes(i)
                    .Text &= String.Empty
                End With
            Next
        Else
            sName = GetAttributeText(inXmlNode, "name")
            If String.IsNullOrEmpty(sName) Then
                sName = inXmlNode.OuterXml.Trim()
            End If

            nodes.Add(sName)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when the node has no attribute collection, as with text nodes, or lacks the
    ''' named attribute.
    ''' </summary>
    Private Function GetAttributeText(ByVal inXmlNode As XmlNode, ByVal name As String) As String
        Dim attr As XmlAttribute = If(inXmlNode.Attributes Is Nothing, Nothing, inXmlNode.Attributes(name))
        If attr IsNot Nothing Then
            Return attr.Value
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Maps a tree path to its caption. Each segment containing "  -  " is cut to the text after
    ''' it, which undoes captions already applied to ancestors: "X  -  A\B" becomes "A\B". The row
    ''' whose first tab field equals that key supplies its second field; if no row matches, reading
    ''' the second field throws and the caller's catch logs it.
    ''' </summary>
    Private Function FindRowTemplate(Rows As List(Of String), Value As String) As String
        'Tolgo gli spazi aggiunto per tenere i set di valori allineati come requisito di fattura
        Dim sParam As String = Join(Value.Split("\").Select(Function(S) S.Substring(If(S.IndexOf("  -  ") < 0, 0, S.IndexOf("  -  ") + 5))).ToArray, "\")

        Return Split(Rows.Find(Function(Row) Row.Split(vbTab)(0) = sParam), vbTab)(1)
    End Function

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)

        ' The error-text column is fixed at 285 pixels wide; it and the tree both take the height
        ' below LabelErrorCode's top, and the tree extends to the form's right edge.
        LabelErrorCode.Size = New Size(285, Me.Height - LabelErrorCode.Top)
        TreeView_XML.Size = New Size(Me.Width - (TreeView_XML.Left - 0), Me.Height - LabelErrorCode.Top)
    End Sub

    ''' <summary>
    ''' Selected nodes are drawn by hand with trimmed text in the node's own colour inside a green
    ''' frame; all other nodes use default drawing. Any Tag text is then painted in red in a framed
    ''' white box just right of the node, and the focused node gets a dotted frame over NodeBounds,
    ''' which covers that box too.
    ''' </summary>
    Private Sub TreeView_XML_DrawNode(sender As Object, e As DrawTreeNodeEventArgs) Handles TreeView_XML.DrawNode
        If (e.State And TreeNodeStates.Selected) <> 0 Then
            ' Drawing in currently selected state
            Dim oFont As Font = e.Node.NodeFont
            If oFont Is Nothing Then
                oFont = DirectCast(sender, TreeView).Font
            End If
            Dim txtSize As SizeF = e.Graphics.MeasureString(e.Node.Text.Trim(), oFont)
            Dim x As Integer = e.Bounds.Left - 2
            Using selPen As New Pen(Brushes.Green), txtBrush As New SolidBrush(e.Node.ForeColor)
                e.Graphics.DrawRectangle(selPen, x, e.Bounds.Top, txtSize.Width + 3, txtSize.Height)
                e.Graphics.DrawString(e.Node.Text.Trim(), oFont, txtBrush, x, e.Bounds.Top)
            End Using
        Else
            e.DrawDefault = True
        End If

        ' If a node has a tag, draw its text after the node.
        If Not e.Node.Tag Is Nothing Then
            Using tagFont As New Font(TreeView_XML.Font, FontStyle.Bold), tagPen As New Pen(Brushes.Red)
                Dim txtSize As SizeF = e.Graphics.MeasureString(CStr(e.Node.Tag), tagFont)
                e.Graphics.FillRectangle(Brushes.White, e.Bounds.Right + 2, e.Bounds.Top, txtSize.Width + 3, txtSize.Height)
                e.Graphics.DrawRectangle(tagPen, e.Bounds.Right + 2, e.Bounds.Top, txtSize.Width + 3, txtSize.Height)
                e.Graphics.DrawString(CStr(e.Node.Tag), tagFont, Brushes.Red, e.Bounds.Right + 2, e.Bounds.Top)
            End Using
        End If

        If (e.State And TreeNodeStates.Focused) <> 0 Then
            Using focusPen As New Pen(Color.Black)
                Dim focusBounds As Rectangle = NodeBounds(e.Node)
                focusPen.DashStyle = Drawing2D.DashStyle.Dot
                focusBounds.Size = New Size(focusBounds.Width - 1, focusBounds.Height - 1)
                e.Graphics.DrawRectangle(focusPen, focusBounds)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' A click selects a node only within NodeBounds, so clicking the tag box beside a node also
    ''' selects that node.
    ''' </summary>
    Private Sub TreeView_XML_MouseDown(sender As Object, e As MouseEventArgs)
        Dim clickedNode As TreeNode = TreeView_XML.GetNodeAt(e.X, e.Y)
        If (NodeBounds(clickedNode).Contains(e.X, e.Y)) Then
            TreeView_XML.SelectedNode = clickedNode
        End If
    End Sub

    ''' <summary>
    ''' Extends a node's bounds to the right by the tag's measured width plus 6. Offsetting by half
    ''' and then inflating by half on each side keeps the left edge: for X=40, W=100 and an
    ''' extension of 61, half is 30, so X becomes 70 and then 40 again, with W=160.
    ''' </summary>
    Private Function NodeBounds(node As TreeNode) As Rectangle
        Dim bounds As Rectangle = node.Bounds

        If (Not node.Tag Is Nothing) Then
            Dim g As Graphics = TreeView_XML.CreateGraphics()

            Dim widthExt As Integer = Convert.ToInt32(g.MeasureString(CStr(node.Tag), TreeView_XML.Font).Width) + 6

            bounds.Offset(widthExt \ 2, 0)
            bounds = Rectangle.Inflate(bounds, widthExt \ 2, 0)

            g.Dispose()
        End If
        NodeBounds = bounds
    End Function


End Class
