' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel) and for the ribbon interfaces
' of office.dll (Microsoft.Office.Core). Excel is a host program and is not rebuilt: this holds only
' what the add-in calls, with workbooks read from real .xlsx files.

Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Public ReadOnly Property Workbooks As Workbooks
        Public ReadOnly Property ActiveWorkbook As Workbook
        Public ReadOnly Property ActiveSheet As Object

        ''' <summary>Raised whenever another sheet, or another workbook's sheet, becomes the active one.</summary>
        Public Event SheetActivate(ByVal Sh As Object)

        Public Sub New()
            _Workbooks = New Workbooks(Me)
        End Sub

        Friend Sub Show(ByVal book As Workbook, ByVal sheet As Worksheet)
            _ActiveWorkbook = book
            _ActiveSheet = sheet
            RaiseEvent SheetActivate(sheet)
        End Sub
    End Class

    Public Class Workbooks
        Inherits List(Of Workbook)
        Private ReadOnly app As Application

        Friend Sub New(ByVal app As Application)
            Me.app = app
        End Sub

        Public Overloads ReadOnly Property Item(ByVal Name As String) As Workbook
            Get
                Return First(Function(b) String.Equals(b.Name, Name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        ''' <summary>Opens an .xlsx file: the book takes the file's name and its sheets, in order, from xl/workbook.xml.</summary>
        Public Function Open(ByVal Filename As String) As Workbook
            Dim book As New Workbook(app, Path.GetFileName(Filename))
            Dim main As XNamespace = "http://schemas.openxmlformats.org/spreadsheetml/2006/main"
            Using zip As ZipArchive = ZipFile.OpenRead(Filename)
                For Each sheet As XElement In XDocument.Load(zip.GetEntry("xl/workbook.xml").Open()).Descendants(main + "sheet")
                    book.Worksheets.Add(New Worksheet(book, sheet.@name))
                Next
            End Using
            Add(book)
            book.Activate()
            Return book
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly app As Application
        Private shownSheet As Worksheet
        Public ReadOnly Property Name As String
        Public ReadOnly Property Worksheets As New Sheets()

        Friend Sub New(ByVal app As Application, ByVal name As String)
            Me.app = app
            _Name = name
        End Sub

        Public ReadOnly Property Sheets As Sheets
            Get
                Return Worksheets
            End Get
        End Property

        ''' <summary>Makes this book Excel's active one, showing the sheet it showed last (at first its first sheet).</summary>
        Public Sub Activate()
            Show(If(shownSheet, Worksheets(0)))
        End Sub

        Friend Sub Show(ByVal sheet As Worksheet)
            shownSheet = sheet
            app.Show(Me, sheet)
        End Sub
    End Class

    Public Class Sheets
        Inherits List(Of Worksheet)

        Public Overloads ReadOnly Property Item(ByVal Name As String) As Worksheet
            Get
                Return First(Function(s) String.Equals(s.Name, Name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class Worksheet
        Private ReadOnly book As Workbook
        Public ReadOnly Property Name As String

        Friend Sub New(ByVal book As Workbook, ByVal name As String)
            Me.book = book
            _Name = name
        End Sub

        ''' <summary>Makes this sheet, and so its workbook, Excel's active one.</summary>
        Public Sub Activate()
            book.Show(Me)
        End Sub
    End Class

End Namespace

Namespace Microsoft.Office.Core

    ''' <summary>What Excel asks an add-in for its ribbon's XML (customUI).</summary>
    Public Interface IRibbonExtensibility
        Function GetCustomUI(ByVal RibbonID As String) As String
    End Interface

    ''' <summary>The ribbon control whose callback Excel calls.</summary>
    Public Interface IRibbonControl
    End Interface

End Namespace
