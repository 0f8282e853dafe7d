' Stand-in for the VPE report engine (IDEALSoftware.VpeProfessional) that keeps the laid-out
' document as text. It draws nothing and talks to no printer: WriteBox, Line, Picture and QRCode
' record rows of text per page, Preview shows them in a read-only text box, PrintDoc writes them
' to a new file under spool/<Device>/ and WriteDoc writes them to the file it is given.
' Positions are in cm. 7.2 cm (the 80 mm roll) maps to a line of 48 characters.
Imports System.Drawing
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms

Namespace IDEALSoftware.VpeProfessional

    Public Enum TextAlignment
        Left = 0
        Right = 1
        Center = 2
    End Enum

    Public Enum PageFormat
        A4 = 0
        UserDefined = 1
    End Enum

    Public Enum PrintOptions As Integer
        None = 0
    End Enum

    Public Class VpeControl
        Inherits UserControl

        ''' <summary>Passed as y2 to mean "as high as the content needs".</summary>
        Public Const VFREE As Double = -1

        Private Const LineWidth As Integer = 48
        Private Const CharsPerCm As Double = LineWidth / 7.2
        ''' <summary>Boxes whose y differs by less than this (cm) share one text line.</summary>
        Private Const RowTolerance As Double = 0.1
        Private Const CmPerPoint As Double = 0.0353

        Private Shared _spoolCounter As Integer

        ''' <summary>One text line of a page: its y and the texts placed on it by start column.</summary>
        Private Class Row
            Public Y As Double
            Public Block As Boolean
            Public Cells As New List(Of KeyValuePair(Of Integer, String))
        End Class

        Private _pages As New List(Of List(Of Row))
        Private _isOpen As Boolean
        Private _fontSize As Integer = 10
        Private _nHeight As Double
        Private _previewBox As TextBox

        Public Property ExternalWindow As Boolean
        Public Property DevCopies As Integer = 1
        Public Property PrintOptions As PrintOptions
        Public Property PrintScale As Integer = 100
        Public Property Device As String = ""
        Public Property PageFormat As PageFormat = PageFormat.A4
        Public Property PageWidth As Double = 21
        Public Property PageHeight As Double = 29.7
        Public Property DevPaperFormat As PageFormat = PageFormat.A4
        Public Property DevPaperWidth As Double = 21
        Public Property DevPaperHeight As Double = 29.7
        Public Property PenSize As Double
        Public Property TextAlignment As TextAlignment = TextAlignment.Left
        Public Property TextBold As Boolean
        Public Property TextItalic As Boolean
        Public Property SaveFileName As String = ""
        Public Property StatusText As String = ""
        Public Property StatusBar As Boolean = True
        Public Property PageScroller As Boolean = True
        Public Property GridVisible As Boolean
        Public Property Rulers As Boolean = True
        Public Property PreviewScale As Double = 1
        Public Property tbClose As Boolean = True
        Public Property tbGrid As Boolean = True
        Public Property tbOpen As Boolean = True
        Public Property tbPrintSetup As Boolean = True
        Public Property tbPrint As Boolean = True
        Public Property tbScale As Boolean = True
        Public Property tbSave As Boolean = True
        Public Property tbHelp As Boolean = True
        Public Property tbNavigate As Boolean = True
        Public Property tbAbout As Boolean = True

        Public Sub New()
            _pages.Add(New List(Of Row))
        End Sub

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return _isOpen
            End Get
        End Property

        ''' <summary>Height in cm of the object written last.</summary>
        Public ReadOnly Property nHeight As Double
            Get
                Return _nHeight
            End Get
        End Property

        Public Sub OpenDoc()
            _pages = New List(Of List(Of Row))
            _pages.Add(New List(Of Row))
            _nHeight = 0
            _isOpen = True
        End Sub

        Public Sub CloseDoc()
            OpenDoc()
            _isOpen = False
        End Sub

        ''' <summary>Nothing to scale: the text layout does not depend on the page size.</summary>
        Public Shadows Sub PerformAutoScale()
        End Sub

        Public Sub SetPrintOffset(x As Double, y As Double)
        End Sub

        Public Sub SetFont(name As String, size As Integer)
            _fontSize = size
        End Sub

        Public Sub PageBreak()
            _pages.Add(New List(Of Row))
        End Sub

        ''' <summary>Writes text into the box; each line of a multi-line text gets its own row.</summary>
        Public Sub WriteBox(x1 As Double, y1 As Double, x2 As Double, y2 As Double, text As String)
            Dim lineHeight As Double = _fontSize * CmPerPoint * 1.25
            Dim lines() As String = If(text, "").Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(CChar(vbLf))
            For i As Integer = 0 To lines.Length - 1
                If lines(i) <> "" Then
                    Place(y1 + i * lineHeight, False, StartColumn(x1, x2, lines(i), TextAlignment), lines(i))
                End If
            Next
            _nHeight = lines.Length * lineHeight
        End Sub

        Public Sub Line(x1 As Double, y1 As Double, x2 As Double, y2 As Double)
            Dim a As Integer = Column(Math.Min(x1, x2))
            Dim b As Integer = Column(Math.Max(x1, x2))
            Place(y1, True, a, New String("-"c, Math.Max(1, b - a)))
        End Sub

        Public Sub Picture(x1 As Double, y1 As Double, x2 As Double, y2 As Double, file As String)
            PlaceBlock(x1, y1, x2, y2, "[Bild: " & Path.GetFileName(If(file, "")) & "]")
        End Sub

        Public Sub QRCode(x1 As Double, y1 As Double, x2 As Double, y2 As Double, text As String)
            PlaceBlock(x1, y1, x2, y2, "[QR: " & If(text, "") & "]")
        End Sub

        ''' <summary>Shows the document as text in a docked, read-only text box inside the control.</summary>
        Public Sub Preview()
            If _previewBox Is Nothing Then
                _previewBox = New TextBox With {
                    .Multiline = True,
                    .ReadOnly = True,
                    .WordWrap = False,
                    .ScrollBars = ScrollBars.Both,
                    .Dock = DockStyle.Fill,
                    .Font = New Font(FontFamily.GenericMonospace, 9.0F)
                }
                Controls.Add(_previewBox)
            End If
            _previewBox.Text = RenderText()
            _previewBox.Visible = True
        End Sub

        Public Sub ClosePreview()
            If _previewBox IsNot Nothing Then
                _previewBox.Text = ""
                _previewBox.Visible = False
            End If
        End Sub

        ''' <summary>Writes the document to a new file spool/&lt;Device&gt;/&lt;yyyyMMdd-HHmmss-fff&gt;-&lt;counter&gt;.txt.</summary>
        Public Sub PrintDoc(withSetupDialog As Boolean)
            Dim folder As String = Path.Combine(Path.Combine(Environment.CurrentDirectory, "spool"), DeviceFolderName())
            Directory.CreateDirectory(folder)
            Dim file As String
            Do
                Dim number As Integer = Interlocked.Increment(_spoolCounter)
                file = Path.Combine(folder, Date.Now.ToString("yyyyMMdd-HHmmss-fff", Globalization.CultureInfo.InvariantCulture) & "-" & number.ToString("D6") & ".txt")
            Loop While IO.File.Exists(file)
            Using stream As New FileStream(file, FileMode.CreateNew, FileAccess.Write)
                Dim bytes() As Byte = New UTF8Encoding(False).GetBytes(RenderText())
                stream.Write(bytes, 0, bytes.Length)
            End Using
        End Sub

        ''' <summary>Writes the document to exactly the given file.</summary>
        Public Sub WriteDoc(file As String)
            Dim folder As String = Path.GetDirectoryName(Path.GetFullPath(file))
            If folder <> "" Then Directory.CreateDirectory(folder)
            IO.File.WriteAllText(file, RenderText(), New UTF8Encoding(False))
        End Sub

        Private Function DeviceFolderName() As String
            Dim name As String = If(Device, "")
            For Each c As Char In Path.GetInvalidFileNameChars()
                name = name.Replace(c, "_"c)
            Next
            For Each c As Char In "\/:*?""<>|"
                name = name.Replace(c, "_"c)
            Next
            name = name.Trim().TrimEnd("."c)
            If name = "" Then name = "Standard"
            Return name
        End Function

        ''' <summary>Pictures and QR codes sit on their own row at the vertical middle of their box.</summary>
        Private Sub PlaceBlock(x1 As Double, y1 As Double, x2 As Double, y2 As Double, text As String)
            Dim y As Double = y1
            If y2 <> VFREE AndAlso y2 > y1 Then
                y = (y1 + y2) / 2
                _nHeight = y2 - y1
            Else
                _nHeight = _fontSize * CmPerPoint * 1.25
            End If
            Place(y, True, StartColumn(x1, x2, text, TextAlignment.Center), text)
        End Sub

        ''' <summary>Adds text at a column to the row at y on the current page; blocks get rows of their own.</summary>
        Private Sub Place(y As Double, block As Boolean, column As Integer, text As String)
            Dim page As List(Of Row) = _pages(_pages.Count - 1)
            Dim target As Row = Nothing
            If Not block Then
                For Each r As Row In page
                    If Not r.Block AndAlso Math.Abs(r.Y - y) < RowTolerance Then
                        target = r
                        Exit For
                    End If
                Next
            End If
            If target Is Nothing Then
                target = New Row With {.Y = y, .Block = block}
                page.Add(target)
            End If
            target.Cells.Add(New KeyValuePair(Of Integer, String)(column, text))
        End Sub

        Private Shared Function Column(x As Double) As Integer
            Return Math.Max(0, Math.Min(LineWidth, CInt(Math.Round(x * CharsPerCm))))
        End Function

        Private Shared Function StartColumn(x1 As Double, x2 As Double, text As String, align As TextAlignment) As Integer
            Dim a As Integer = Column(x1)
            Dim b As Integer = Math.Max(a, Column(x2))
            Select Case align
                Case TextAlignment.Right
                    Return Math.Max(0, b - text.Length)
                Case TextAlignment.Center
                    Return a + Math.Max(0, (b - a - text.Length) \ 2)
                Case Else
                    Return a
            End Select
        End Function

        ''' <summary>The document as text: per page the rows by y, "==== Seite n ====" before page 2 on.</summary>
        Private Function RenderText() As String
            Dim sb As New StringBuilder()
            For p As Integer = 0 To _pages.Count - 1
                If p > 0 Then sb.Append("==== Seite " & (p + 1).ToString() & " ====" & vbCrLf)
                Dim rows As New List(Of Row)(_pages(p))
                ' Insertion sort keeps rows of equal y in the order they were written.
                For i As Integer = 1 To rows.Count - 1
                    Dim current As Row = rows(i)
                    Dim j As Integer = i - 1
                    While j >= 0 AndAlso rows(j).Y > current.Y
                        rows(j + 1) = rows(j)
                        j -= 1
                    End While
                    rows(j + 1) = current
                Next
                For Each r As Row In rows
                    sb.Append(RenderRow(r) & vbCrLf)
                Next
            Next
            Return sb.ToString()
        End Function

        ''' <summary>Joins a row's texts by start column; a text that would overlap the one before follows it after a space.</summary>
        Private Shared Function RenderRow(r As Row) As String
            Dim cells As New List(Of KeyValuePair(Of Integer, String))(r.Cells)
            For i As Integer = 1 To cells.Count - 1
                Dim current As KeyValuePair(Of Integer, String) = cells(i)
                Dim j As Integer = i - 1
                While j >= 0 AndAlso cells(j).Key > current.Key
                    cells(j + 1) = cells(j)
                    j -= 1
                End While
                cells(j + 1) = current
            Next
            Dim sb As New StringBuilder()
            For Each cell As KeyValuePair(Of Integer, String) In cells
                If sb.Length < cell.Key Then
                    sb.Append(" "c, cell.Key - sb.Length)
                ElseIf sb.Length > 0 AndAlso sb(sb.Length - 1) <> " "c Then
                    sb.Append(" "c)
                End If
                sb.Append(cell.Value)
            Next
            Return sb.ToString().TrimEnd()
        End Function

    End Class

End Namespace
