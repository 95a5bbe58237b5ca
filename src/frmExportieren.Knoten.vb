' Walks a TreeView subtree depth-first, appending each descendant's content to the ByRef string it
' is given, so one string collects the whole subtree. Each node's content comes from RText,
' indexed by the number in characters 2–6 of the node's Name. The content is written either as
' plain text read back from WebBrowser1, as a tab-separated record ending in eos, or as HTML with
' a named anchor per node. SavePage turns a local file into an MHTML file, and maskChar escapes
' HTML special characters.
Partial Class frmExportieren
  Inherits System.Windows.Forms.Form

  Private Sub EnumChildrenText(ByRef n As TreeNode, ByRef aNodes As String)
    'Enumerates the childnodes of the TreeView and adds them to a string variable - "aNodes"

    If n.GetNodeCount(False) <> 0 Then

      Dim currentNode As TreeNode = n.FirstNode


      Do
        Dim textRange As Object
        ' A Name whose characters 2 to 6 are "00012" gives Val 12, so RText(12) is loaded.
        WebBrowser1.DocumentText = RText(Val(Mid(currentNode.Name, 2, 5)))
        ' DocumentText loads asynchronously, so messages are pumped until the body exists for the
        ' text range.
        Do While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
          Application.DoEvents()
        Loop

        textRange = WebBrowser1.Document.DomDocument.body.createtextrange()
        textRange.Select()
        Do While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
          Application.DoEvents()
        Loop
        ' textRange.Text holds the rendered text without markup.
        aNodes = aNodes & vbCrLf & vbCrLf & vbCrLf & currentNode.Text & vbCrLf & vbCrLf & textRange.Text

        ' Recursing before moving to the next sibling puts each child's output right after its
        ' parent's.
        EnumChildrenText(currentNode, aNodes)
        If currentNode Is n.LastNode Then Exit Do
        currentNode = currentNode.NextNode
      Loop
    End If
  End Sub

  Private Sub EnumChildrenBme(ByRef n As TreeNode, ByRef aNodes As String)
    'Enumerates the childnodes of the TreeView and adds them to a string variable - "aNodes"
    If n.GetNodeCount(False) <> 0 Then

      Dim currentNode As TreeNode = n.FirstNode
      Do
        ' The record key joins the parent's Name with the child's Name.
        aNodes = aNodes & currentNode.Text & vbTab & n.Name & currentNode.Name & RText(Val(Mid(currentNode.Name, 2, 5))) & eos

        EnumChildrenBme(currentNode, aNodes)
        If currentNode Is n.LastNode Then Exit Do
        currentNode = currentNode.NextNode
      Loop
    End If
  End Sub

  Private Sub EnumChildrenMHT(ByRef n As TreeNode, ByRef aNodes As String)
    'Enumerates the childnodes of the TreeView and adds them to a string variable - "aNodes"
    If n.GetNodeCount(False) <> 0 Then

      Dim currentNode As TreeNode = n.FirstNode

      Do
        WebBrowser1.DocumentText = RText(Val(Mid(currentNode.Name, 2, 5)))
        Do While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
          Application.DoEvents()
        Loop

        ' The anchor name reuses the same five Name characters, so links can target each node's
        ' section.
        aNodes = aNodes & "<a name=""bookme0000" & Mid(currentNode.Name, 2, 5) & """></a>" & vbCrLf & WebBrowser1.Document.Body.InnerHtml & vbCrLf & "<p>&nbsp;</p>" & vbCrLf

        EnumChildrenMHT(currentNode, aNodes)
        If currentNode Is n.LastNode Then Exit Do
        currentNode = currentNode.NextNode
      Loop
    End If
  End Sub


  Private Sub SavePage(ByVal Url As String, ByVal FilePath As String)
    Dim Msg As CDO.Message
    Dim Stm As ADODB.Stream

    Msg = New CDO.Message
    ' The prefix turns a local path into a file URL for CreateMHTMLBody.
    Url = "file:///" & Url
    Msg.CreateMHTMLBody(Url)
    Stm = New ADODB.Stream
    Stm.Type = ADODB.StreamTypeEnum.adTypeText
    Stm.Charset = "us-ascii"
    Stm.Open()
    Msg.DataSource.SaveToObject(Stm, "_Stream")
    Stm.SaveToFile(FilePath, ADODB.SaveOptionsEnum.adSaveCreateOverWrite)
  End Sub
  Private Function maskChar(ByVal NodeText As String)
    ' The ampersand must be escaped first; otherwise the "&" inside "&lt;", "&gt;" and "&quot;"
    ' would be escaped again.
    maskChar = Replace(NodeText, "&", "&amp;")
    maskChar = Replace(maskChar, "<", "&lt;")
    maskChar = Replace(maskChar, ">", "&gt;")
    maskChar = Replace(maskChar, Chr(34), "&quot;")
  End Function

End Class
