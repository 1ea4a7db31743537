' STAND-IN for Word's interop assembly (Microsoft.Office.Interop.Word), which no package registry
' serves and which drives Word, a host program that is not rebuilt here. It holds only the types,
' members and enum values that SolveNor's export to Word (NaarWord) uses. It opens no Word: it keeps
' in memory what the code sets (documents, page setup, paragraphs, tables with their cells' text and
' formatting, Visible), so that the export runs from start to end.

Namespace Microsoft.Office.Interop.Word

    ''' <summary>
    ''' The table formats the window offers, under Word's names, with the numbers
    ''' ConvertIndex2TabelFormat maps the table-format combo to.
    ''' </summary>
    Public Enum WdTableFormat
        wdTableFormatNone = 0
        wdTableFormatSimple2 = 2
        wdTableFormatSimple3 = 3
        wdTableFormatClassic1 = 4
        wdTableFormatClassic4 = 7
        wdTableFormatColumns3 = 13
        wdTableFormatColumns5 = 15
        wdTableFormatGrid1 = 16
        wdTableFormatGrid3 = 18
        wdTableFormatGrid8 = 23
        wdTableFormatContemporary = 35
        wdTableFormatElegant = 36
        wdTableFormatProfessional = 37
        wdTableFormatWeb1 = 40
    End Enum

    Public Enum WdPaperSize
        wdPaperA4
    End Enum

    Public Enum WdOrientation
        wdOrientPortrait
        wdOrientLandscape
    End Enum

    Public Enum WdDefaultTableBehavior
        wdWord9TableBehavior
    End Enum

    Public Enum WdAutoFitBehavior
        wdAutoFitContent
    End Enum

    Public Enum WdRowHeightRule
        wdRowHeightExactly
    End Enum

    Public Enum WdTextOrientation
        wdTextOrientationHorizontal
        wdTextOrientationUpward
    End Enum

    Public Enum WdParagraphAlignment
        wdAlignParagraphLeft
        wdAlignParagraphCenter
        wdAlignParagraphRight
    End Enum

    Public Enum WdColorIndex
        wdAuto
        wdBlue
    End Enum

    Public Enum WdUnits
        wdStory
    End Enum

    Public Enum WdWindowState
        wdWindowStateNormal
    End Enum

    Public Class Application
        Public ReadOnly Property Version As String = "16.0"
        Public Property ScreenUpdating As Boolean = True
        Public Property Visible As Boolean
        Public Property WindowState As WdWindowState = WdWindowState.wdWindowStateNormal
        Public ReadOnly Property Documents As New Documents(Me)
        Public Property ActiveDocument As Document
        Public ReadOnly Property Selection As New Selection(Me)

        ''' <summary>
        ''' Brings Word to the front; there is no window here.
        ''' </summary>
        Public Sub Activate()
        End Sub
    End Class

    Public Class Documents
        Inherits List(Of Document)
        Private ReadOnly m_objApplication As Application

        Friend Sub New(application As Application)
            m_objApplication = application
        End Sub

        ''' <summary>
        ''' Adds an empty document, which becomes the active one.
        ''' </summary>
        Public Overloads Function Add() As Document
            Dim objDocument As New Document
            MyBase.Add(objDocument)
            m_objApplication.ActiveDocument = objDocument
            Return objDocument
        End Function
    End Class

    Public Class Document
        Public ReadOnly Property PageSetup As New PageSetup
        Public ReadOnly Property Paragraphs As New Paragraphs
        Public ReadOnly Property Tables As New Tables
    End Class

    Public Class PageSetup
        Public Property PaperSize As WdPaperSize
        Public Property Orientation As WdOrientation
        Public Property LeftMargin As Single
        Public Property TopMargin As Single
        Public Property RightMargin As Single
        Public Property BottomMargin As Single
    End Class

    ''' <summary>
    ''' The paragraphs of a document, 1-based; a new document has one.
    ''' </summary>
    Public Class Paragraphs
        Private ReadOnly m_lstParagraphs As New List(Of Paragraph) From {New Paragraph}

        Public ReadOnly Property Count As Integer
            Get
                Return m_lstParagraphs.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Paragraph
            Get
                Return m_lstParagraphs(index - 1)
            End Get
        End Property

        Public Function Add() As Paragraph
            Dim objParagraph As New Paragraph
            m_lstParagraphs.Add(objParagraph)
            Return objParagraph
        End Function
    End Class

    Public Class Paragraph
        Public Property SpaceBefore As Single
        Public Property SpaceAfter As Single
    End Class

    Public Class Selection
        Private ReadOnly m_objApplication As Application

        Friend Sub New(application As Application)
            m_objApplication = application
        End Sub

        ''' <summary>
        ''' Where the next table goes: the end of the active document.
        ''' </summary>
        Public ReadOnly Property Range As Range
            Get
                Return New Range
            End Get
        End Property

        Public Sub Move(unit As WdUnits)
        End Sub
    End Class

    Public Class Range
        Public Property Text As String = ""
        Public ReadOnly Property Font As New Font
        Public ReadOnly Property ParagraphFormat As New ParagraphFormat
        Public Property Orientation As WdTextOrientation
        Public Property FitTextWidth As Single
    End Class

    Public Class Font
        Public Property Size As Single
        Public Property Bold As Boolean
        Public Property ColorIndex As WdColorIndex
    End Class

    Public Class ParagraphFormat
        Public Property Alignment As WdParagraphAlignment
    End Class

    Public Class Tables
        Inherits List(Of Table)

        Public Overloads Function Add(range As Range, numRows As Integer, numColumns As Integer, defaultTableBehavior As WdDefaultTableBehavior, autoFitBehavior As WdAutoFitBehavior) As Table
            Dim objTable As New Table(numRows, numColumns)
            MyBase.Add(objTable)
            Return objTable
        End Function
    End Class

    ''' <summary>
    ''' A table of rows by columns cells, addressed 1-based as in Word.
    ''' </summary>
    Public Class Table
        Private ReadOnly m_arrCells(,) As Cell
        Private ReadOnly m_arrRows() As Row
        Private ReadOnly m_arrColumns() As Column

        Public Property Format As Object
        Public Property ApplyBorders As Object
        Public Property ApplyFont As Object
        Public Property ApplyColor As Object
        Public Property ApplyFirstColumn As Object
        Public Property AutoFitFormat As Object

        Friend Sub New(numRows As Integer, numColumns As Integer)
            ReDim m_arrCells(numRows - 1, numColumns - 1)
            ReDim m_arrRows(numRows - 1)
            ReDim m_arrColumns(numColumns - 1)
            For r As Integer = 0 To numRows - 1
                m_arrRows(r) = New Row
                For c As Integer = 0 To numColumns - 1
                    m_arrCells(r, c) = New Cell(Me, r + 1, c + 1)
                Next
            Next
            For c As Integer = 0 To numColumns - 1
                m_arrColumns(c) = New Column(Me, c + 1)
            Next
        End Sub

        Public Function Cell(row As Integer, column As Integer) As Cell
            Return m_arrCells(row - 1, column - 1)
        End Function

        Public ReadOnly Property Rows(index As Integer) As Row
            Get
                Return m_arrRows(index - 1)
            End Get
        End Property

        Public ReadOnly Property Columns(index As Integer) As Column
            Get
                Return m_arrColumns(index - 1)
            End Get
        End Property

        Friend ReadOnly Property RowCount As Integer
            Get
                Return m_arrRows.Length
            End Get
        End Property

        Public Sub AutoFormat(Optional Format As Object = Nothing, Optional ApplyBorders As Object = Nothing, Optional ApplyFont As Object = Nothing, Optional ApplyColor As Object = Nothing, Optional ApplyFirstColumn As Object = Nothing, Optional AutoFit As Object = Nothing)
            Me.Format = Format
            Me.ApplyBorders = ApplyBorders
            Me.ApplyFont = ApplyFont
            Me.ApplyColor = ApplyColor
            Me.ApplyFirstColumn = ApplyFirstColumn
            Me.AutoFitFormat = AutoFit
        End Sub
    End Class

    Public Class Row
        Public Property HeadingFormat As Boolean
        Public Property Height As Single
        Public Property HeightRule As WdRowHeightRule

        Public Sub SetHeight(rowHeight As Single, heightRule As WdRowHeightRule)
            Height = rowHeight
            HeightRule = heightRule
        End Sub
    End Class

    Public Class Column
        Private ReadOnly m_objTable As Table
        Private ReadOnly m_iIndex As Integer

        Public Property Width As Single

        Friend Sub New(table As Table, index As Integer)
            m_objTable = table
            m_iIndex = index
        End Sub

        ''' <summary>
        ''' Fits the column to its longest text, at a font size's width per character.
        ''' </summary>
        Public Sub AutoFit()
            Dim sngWidth As Single = 0
            For r As Integer = 1 To m_objTable.RowCount
                With m_objTable.Cell(r, m_iIndex).Range
                    sngWidth = Math.Max(sngWidth, .Text.Length * .Font.Size)
                End With
            Next
            Width = sngWidth
        End Sub
    End Class

    Public Class Cell
        Private ReadOnly m_objTable As Table
        Private ReadOnly m_iRow As Integer
        Private ReadOnly m_iColumn As Integer

        Public ReadOnly Property Range As New Range

        Friend Sub New(table As Table, row As Integer, column As Integer)
            m_objTable = table
            m_iRow = row
            m_iColumn = column
        End Sub

        ''' <summary>
        ''' Merges this cell with the cells after it in its row up to MergeTo: this cell takes their
        ''' text, and they are left empty.
        ''' </summary>
        Public Sub Merge(MergeTo As Cell)
            For c As Integer = m_iColumn + 1 To MergeTo.m_iColumn
                With m_objTable.Cell(m_iRow, c).Range
                    Range.Text &= .Text
                    .Text = ""
                End With
            Next
        End Sub
    End Class

End Namespace
