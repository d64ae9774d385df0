' Stand-in for Excel's part in loading the add-in, as Excel is a host program and is not rebuilt: it
' opens the .xlsx files named on the command line, loads ThisAddIn with that Application and runs its
' startup, then shows a window with a button for each button of the add-in's ribbon XML, and the
' active workbook and sheet, which it also writes to standard output on each activation.
Module Host
    Private WithEvents Excel As New Microsoft.Office.Interop.Excel.Application()
    Private ReadOnly Active As New Label() With {.Dock = DockStyle.Top, .AutoSize = True}

    Sub Main(ByVal args As String())
        For Each file As String In args
            Excel.Workbooks.Open(file)
        Next
        Dim addIn As New PowerExcel.ThisAddIn(Excel)
        addIn.ThisAddIn_Startup()

        Dim ribbon As New FlowLayoutPanel() With {.Dock = DockStyle.Fill}
        For Each button As XElement In XDocument.Parse(addIn.GetCustomUI("Microsoft.Excel.Workbook")).Descendants()
            If button.Name.LocalName <> "button" Then Continue For
            Dim control As New RibbonControl()
            Dim callback As String = button.@onAction
            Dim command As New Button() With {.Text = button.@label, .AutoSize = True}
            AddHandler command.Click, Sub() CallByName(addIn, callback, CallType.Method, control)
            ribbon.Controls.Add(command)
        Next
        Dim window As New Form() With {.Text = "Excel", .Width = 640, .Height = 160}
        window.Controls.Add(ribbon)
        window.Controls.Add(Active)
        Application.Run(window)
    End Sub

    Private Sub Excel_SheetActivate(ByVal Sh As Object) Handles Excel.SheetActivate
        Active.Text = "Active: " & Excel.ActiveWorkbook.Name & " / " & Sh.Name
        Console.WriteLine(Active.Text)
    End Sub

    Private Class RibbonControl
        Implements IRibbonControl
    End Class
End Module
