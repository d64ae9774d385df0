' Lists every open Excel workbook in a tree with its worksheets as children, and activates in
' Excel whatever node the user selects. On load the button caption picks the mode: "Close" expands
' the active workbook and selects its active sheet, while "Ok" selects only the workbook node.
' Option Compare Text makes the name and caption comparisons case-insensitive.
Option Compare Text
Imports Microsoft.Office.Interop

Public Class frmBookManager

    Dim oXL As Excel.Application = Globals.ThisAddIn.Application
    Dim onlySheet As Boolean = False

    Private Sub frmBookManager_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Application.DoEvents()
        If btnBookCommand.Text = "Close" Then
            addWorkbookToMenu(Me.tvSheets, False)
            selectCurrentBook(Me.tvSheets, True)
        ElseIf btnBookCommand.Text = "Ok" Then
            addWorkbookToMenu(Me.tvSheets, False)
            selectCurrentBook(Me.tvSheets, False)
        End If
        Me.Label2.Visible = False
    End Sub
    ''' <summary>
    ''' Finds the top-level node named after the active workbook. Setting SelectedNode raises
    ''' AfterSelect, which activates that same item again in Excel.
    ''' </summary>
    Public Sub selectCurrentBook(ByVal tv As TreeView, ByVal expandNode As Boolean)
        Dim nextLevel As TreeNode
        For Each oNode As TreeNode In tv.Nodes
            If oNode.Text = oXL.ActiveWorkbook.Name Then
                If expandNode = False Then
                    tv.SelectedNode = oNode
                Else
                    oNode.Expand()
                    oNode.EnsureVisible()
                    For Each nextLevel In oNode.Nodes
                        If nextLevel.Text = oXL.ActiveSheet.name Then
                            tv.SelectedNode = nextLevel
                        End If
                    Next
                End If
            End If
        Next
    End Sub
    Public Sub addWorkbookToMenu(ByRef tv As TreeView, ByVal checkedOn As Boolean)
        tv.CheckBoxes = checkedOn
        For Each oBook As Excel.Workbook In oXL.Workbooks
            ' Books use image index 0 and sheets use index 1. The book just added is the last
            ' top-level node, and the sheet lines below rely on that.
            tv.Nodes.Add(oBook.Name, oBook.Name, 0)
            For Each oSheet As Excel.Worksheet In oBook.Worksheets
                tv.Nodes(tvSheets.Nodes.Count - 1).Nodes.Add(oSheet.Name, oSheet.Name, 1)
                ' The sheet node's Tag stores its workbook name so AfterSelect can find the sheet
                ' in the right book.
                tv.Nodes(tv.Nodes.Count - 1).Nodes(tv.Nodes(tv.Nodes.Count - 1).Nodes.Count - 1).Tag = oBook.Name
            Next
        Next
    End Sub
    Public Sub selectWorkbook(ByVal oBookName As String, ByVal oSheetName As String)
        Dim oBook As Excel.Workbook = oXL.Workbooks.Item(oBookName)
        If oSheetName = "" Then
            oBook.Activate()
            Exit Sub
        Else
            Dim oSheet As Excel.Worksheet = oBook.Sheets.Item(oSheetName)
            oSheet.Activate()
        End If
    End Sub
    Private Sub tvSheets_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvSheets.AfterSelect
        Dim firstLevel As TreeNode = e.Node.FirstNode
        ' A node without children is treated as a sheet and uses its Tag for the workbook.
        ' Otherwise the empty sheet name makes selectWorkbook activate only the book.
        If firstLevel Is Nothing Then
            selectWorkbook(e.Node.Tag, e.Node.Text)
        Else
            selectWorkbook(e.Node.Text, "")
        End If
    End Sub
    Private Sub btnBookCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBookCommand.Click
        If btnBookCommand.Text = "Ok" Or btnBookCommand.Text = "Close" Then Me.Close()
    End Sub
End Class
