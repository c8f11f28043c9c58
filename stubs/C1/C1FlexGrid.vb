Option Strict Off
Option Explicit On

' Stand-in for the C1FlexGrid grid control (namespace C1.Win.C1FlexGrid) that Dalnerio's forms
' use. Written from the program's own calls; it is not the vendor's code. A plain WinForms control
' that draws its cells itself: row 0 and column 0 are the fixed ones, the rest is data.
'
' ColumnInfo (read from each form's .resx): one entry a column, column 0 first, entries separated
' by "|", each entry key=value pairs separated by ";". Keys: Name, Caption, Width (pixels),
' Visible (True/False), DataType (Boolean, String, Int32/Integer, Int64/Long, Double, Single,
' Decimal, DateTime/Date), Format (.NET format string such as N2 or dd.MM.yyyy),
' AllowEditing (True/False). Keys left out keep their defaults (Width 75, Visible True,
' AllowEditing True). A value runs to the next ";" or "|", so captions hold neither. The number
' of entries is Cols.Count. Example with three columns:
'   Name=Code;Width=0;Visible=False|Name=Name;Caption=Bezeichnung;Width=180|Name=Aktiv;Caption=Aktiv;Width=50;DataType=Boolean
' Widths are those of the designer's layout; the form's autoscaling scales them with the grid.
' StyleInfo may be empty; it is kept as given and not read.

Namespace C1.Win.C1FlexGrid

    Public Enum SelectionModeEnum
        [Default] = 0
        Cell = 1
        Row = 3
        ListBox = 7
    End Enum

    Public Enum KeyActionEnum
        None = 0
        MoveDown = 1
        MoveAcross = 2
    End Enum

    Public Enum FocusRectEnum
        None = 0
        Light = 1
    End Enum

    Public Enum VisualStyle
        System = 1
    End Enum

    Public Enum AllowDraggingEnum
        None = 0
        Columns = 1
    End Enum

    <Flags()> Public Enum ClearFlags
        Content = 1
    End Enum

    Public Enum FileFormatEnum
        TextComma = 0
        TextTab = 1
        TextCustom = 2
    End Enum

    <Flags()> Public Enum FileFlags
        None = 0
        AsDisplayed = 4
    End Enum

    <Flags()> Public Enum SortFlags
        None = 0
        Ascending = 1
        Descending = 2
    End Enum

    Public Enum BorderStyleEnum
        None = 0
        Flat = 1
    End Enum

    Public Class RowColEventArgs
        Inherits EventArgs
        Public Row As Integer
        Public Col As Integer
        Public Cancel As Boolean
        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            Me.Row = row
            Me.Col = col
        End Sub
    End Class

    ''' <summary>
    ''' Carries only Cancel here, whereas C1FlexGrid's RangeEventArgs also gives the old and the new
    ''' range (OldRange, NewRange) to the BeforeRowColChange and AfterRowColChange handlers.
    ''' </summary>
    Public Class RangeEventArgs
        Inherits EventArgs
        Public Cancel As Boolean
    End Class

    Public Delegate Sub RowColEventHandler(ByVal sender As Object, ByVal e As RowColEventArgs)
    Public Delegate Sub RangeEventHandler(ByVal sender As Object, ByVal e As RangeEventArgs)

    Public Class CellBorder
        Public Color As Color = Color.Empty
        Public Width As Integer = 1
        Public Style As BorderStyleEnum = BorderStyleEnum.None
    End Class

    Public Class CellStyle
        Public ReadOnly Name As String
        Public BackColor As Color = Color.Empty
        Public ForeColor As Color = Color.Empty
        Public ReadOnly Border As New CellBorder
        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class CellStyleCollection
        Private ReadOnly _styles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)
        Public Function Add(ByVal name As String) As CellStyle
            Dim s As New CellStyle(name)
            _styles(name) = s
            Return s
        End Function
        Default Public ReadOnly Property Item(ByVal name As String) As CellStyle
            Get
                Dim s As CellStyle = Nothing
                If Not _styles.TryGetValue(name, s) Then s = Add(name)
                Return s
            End Get
        End Property
        Public ReadOnly Property Focus As CellStyle
            Get
                Return Item("Focus")
            End Get
        End Property
    End Class

    ' A block of cells, from (r1, c1) to (r2, c2).
    Public Class CellRange
        Private ReadOnly _grid As C1FlexGrid
        Friend r1, c1, r2, c2 As Integer
        Friend Sub New(ByVal grid As C1FlexGrid, ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
            _grid = grid : r1 = row1 : c1 = col1 : r2 = row2 : c2 = col2
        End Sub
        Friend ReadOnly Property TopRow As Integer
            Get
                Return Math.Min(r1, r2)
            End Get
        End Property
        Public ReadOnly Property BottomRow As Integer
            Get
                Return Math.Max(r1, r2)
            End Get
        End Property
        ' The value of the first cell.
        Public ReadOnly Property Data As Object
            Get
                Return _grid(r1, c1)
            End Get
        End Property
        Public ReadOnly Property DataDisplay As String
            Get
                Return _grid.GetDataDisplay(r1, c1)
            End Get
        End Property
        Public Property Style As CellStyle
            Get
                Return _grid.Rows(r1).GetStyle(c1)
            End Get
            Set(ByVal value As CellStyle)
                For r As Integer = TopRow To BottomRow
                    For c As Integer = Math.Min(c1, c2) To Math.Max(c1, c2)
                        _grid.Rows(r).SetStyle(c, value)
                    Next
                Next
                _grid.Invalidate()
            End Set
        End Property
    End Class

    ' What rows and columns share.
    Public MustInherit Class RowCol
        Friend _grid As C1FlexGrid
        Private _dataMap As IDictionary

        ' Keys are what the cells hold, values what they show; editing offers the values.
        ' (Read for columns.)
        Public Property DataMap As IDictionary
            Get
                Return _dataMap
            End Get
            Set(ByVal value As IDictionary)
                _dataMap = value
                _grid.Invalidate()
            End Set
        End Property
    End Class

    Public Class Row
        Inherits RowCol
        Friend ReadOnly Data As New List(Of Object)
        Friend Images As Dictionary(Of Integer, Image)
        Friend CellStyles As Dictionary(Of Integer, CellStyle)
        Private _selected As Boolean

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
            For i As Integer = 1 To grid.Cols.Count
                Data.Add(Nothing)
            Next
        End Sub

        Friend ReadOnly Property Index As Integer
            Get
                Return _grid.Rows.IndexOf(Me)
            End Get
        End Property

        ' In ListBox mode a row is selected by its own mark; in the other modes also by lying in
        ' the grid's current selection.
        Public Property Selected As Boolean
            Get
                If _selected Then Return True
                If _grid.SelectionMode = SelectionModeEnum.ListBox Then Return False
                Dim i As Integer = Index
                Dim sel As CellRange = _grid.Selection
                Return i >= _grid.Rows.Fixed AndAlso i >= sel.TopRow AndAlso i <= sel.BottomRow
            End Get
            Set(ByVal value As Boolean)
                _selected = value
                _grid.Invalidate()
            End Set
        End Property

        Friend Property Mark As Boolean
            Get
                Return _selected
            End Get
            Set(ByVal value As Boolean)
                _selected = value
            End Set
        End Property

        ''' <summary>
        ''' Every row is drawn at Rows.DefaultSize, because this stub gives a row no height of its
        ''' own; in C1FlexGrid each Row has a Height that can be set, and HeightDisplay follows it.
        ''' </summary>
        Friend ReadOnly Property HeightDisplay As Integer
            Get
                Return _grid.Rows.DefaultSize
            End Get
        End Property

        Friend Function GetStyle(ByVal col As Integer) As CellStyle
            Dim s As CellStyle = Nothing
            If CellStyles IsNot Nothing Then CellStyles.TryGetValue(col, s)
            Return s
        End Function

        Friend Sub SetStyle(ByVal col As Integer, ByVal s As CellStyle)
            If CellStyles Is Nothing Then CellStyles = New Dictionary(Of Integer, CellStyle)
            If s Is Nothing Then CellStyles.Remove(col) Else CellStyles(col) = s
        End Sub
    End Class

    Public Class Column
        Inherits RowCol
        Private _name As String = ""
        Private _width As Integer = -1
        Private _visible As Boolean = True
        Private _dataType As Type
        Private _format As String = ""
        Public AllowEditing As Boolean = True

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
        End Sub

        Friend ReadOnly Property Index As Integer
            Get
                Return _grid.Cols.IndexOf(Me)
            End Get
        End Property

        Public Property Name As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        ' The caption is the text of the column's cell in the fixed row 0.
        Public Property Caption As String
            Get
                If _grid.Rows.Count = 0 Then Return ""
                Return CStr(If(_grid(0, Index), ""))
            End Get
            Set(ByVal value As String)
                If _grid.Rows.Count > 0 Then _grid(0, Index) = value
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(ByVal value As Integer)
                _width = value
                _grid.LayoutChanged()
            End Set
        End Property

        Friend ReadOnly Property WidthDisplay As Integer
            Get
                If Not _visible Then Return 0
                If _width >= 0 Then Return _width
                Return _grid.Cols.DefaultSize
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                _grid.LayoutChanged()
            End Set
        End Property

        Public Property DataType As Type
            Get
                Return _dataType
            End Get
            Set(ByVal value As Type)
                _dataType = value
                _grid.Invalidate()
            End Set
        End Property

        Public Property Format As String
            Get
                Return _format
            End Get
            Set(ByVal value As String)
                _format = If(value, "")
                _grid.Invalidate()
            End Set
        End Property

    End Class

    Public Class RowCollection
        Implements IEnumerable
        Private ReadOnly _grid As C1FlexGrid
        Friend ReadOnly List As New List(Of Row)
        Private _defaultSize As Integer = 18
        ''' <summary>
        ''' The stub always has one fixed row, and forms can't change that; C1FlexGrid's Rows.Fixed
        ''' can be set to any count, zero included.
        ''' </summary>
        Friend ReadOnly Fixed As Integer = 1

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
        End Sub

        Public Property Count As Integer
            Get
                Return List.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                If value = List.Count Then Return
                While List.Count < value
                    List.Add(New Row(_grid))
                End While
                If List.Count > value Then List.RemoveRange(value, List.Count - value)
                _grid.RowsChanged()
            End Set
        End Property

        Public Property DefaultSize As Integer
            Get
                Return _defaultSize
            End Get
            Set(ByVal value As Integer)
                _defaultSize = value
                _grid.LayoutChanged()
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return List(index)
            End Get
        End Property

        Friend Function IndexOf(ByVal r As Row) As Integer
            Return List.IndexOf(r)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    Public Class ColumnCollection
        Implements IEnumerable
        Private ReadOnly _grid As C1FlexGrid
        Friend ReadOnly List As New List(Of Column)
        ''' <summary>
        ''' The stub fixes the default column width at 75 and forms can't change it; C1FlexGrid lets
        ''' Cols.DefaultSize be set.
        ''' </summary>
        Friend ReadOnly DefaultSize As Integer = 75
        ''' <summary>
        ''' The stub always has one fixed column, and forms can't change that; C1FlexGrid's
        ''' Cols.Fixed can be set to any count, zero included.
        ''' </summary>
        Friend ReadOnly Fixed As Integer = 1

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
        End Sub

        Public Property Count As Integer
            Get
                Return List.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                While List.Count < value
                    List.Add(New Column(_grid))
                End While
                If List.Count > value Then List.RemoveRange(value, List.Count - value)
                For Each r As Row In _grid.Rows.List
                    While r.Data.Count < value
                        r.Data.Add(Nothing)
                    End While
                    If r.Data.Count > value Then r.Data.RemoveRange(value, r.Data.Count - value)
                Next
                _grid.ColsChanged()
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return List(index)
            End Get
        End Property

        Friend Function IndexOf(ByVal c As Column) As Integer
            Return List.IndexOf(c)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Public Event AfterEdit As RowColEventHandler
        Public Event SetupEditor As RowColEventHandler
        Public Event BeforeRowColChange As RangeEventHandler
        Public Event AfterRowColChange As RangeEventHandler

        Private ReadOnly _rows As RowCollection
        Private ReadOnly _cols As ColumnCollection
        Private ReadOnly _styles As New CellStyleCollection
        Private _row As Integer = -1
        Private _col As Integer = -1
        Private _rowSel As Integer = -1
        Private _colSel As Integer = -1
        Private _mouseRow As Integer = -1
        Private _mouseCol As Integer = -1
        Private _topRow As Integer      ' first scrollable row shown
        Private _leftCol As Integer     ' first scrollable column shown
        Private _redraw As Boolean = True
        Private _columnInfo As String = ""
        Private ReadOnly _vScroll As New VScrollBar
        Private ReadOnly _hScroll As New HScrollBar
        Private _editor As Control
        Private _editRow As Integer = -1
        Private _editCol As Integer = -1
        Private _inEdit As Boolean

        Public AllowEditing As Boolean = True
        ''' <summary>
        ''' The stub keeps this setting but never reads it, so columns can't be dragged here; in
        ''' C1FlexGrid, Columns lets the user drag a column by its header to a new place.
        ''' </summary>
        Public AllowDragging As AllowDraggingEnum = AllowDraggingEnum.Columns
        Public AutoSearchDelay As Double
        Public ExtendLastCol As Boolean
        Public KeyActionEnter As KeyActionEnum = KeyActionEnum.MoveDown
        Public KeyActionTab As KeyActionEnum = KeyActionEnum.None
        Public FocusRect As FocusRectEnum = FocusRectEnum.Light
        ''' <summary>
        ''' The stub keeps this setting but never reads it, so cells are always drawn the same way;
        ''' C1FlexGrid paints its headers and selection in the chosen visual style.
        ''' </summary>
        Public VisualStyle As VisualStyle = VisualStyle.System
        Public ClipSeparators As String = vbTab & vbCr
        Public StyleInfo As String = ""

        Private _scrollBars As ScrollBars = ScrollBars.Both
        Private _selectionMode As SelectionModeEnum = SelectionModeEnum.Default

        Public Property SelectionMode As SelectionModeEnum
            Get
                Return _selectionMode
            End Get
            Set(ByVal value As SelectionModeEnum)
                _selectionMode = value
                Invalidate()
            End Set
        End Property

        Public Sub New()
            _rows = New RowCollection(Me)
            _cols = New ColumnCollection(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            _cols.Count = 10
            _rows.Count = 50
            _vScroll.Dock = DockStyle.Right
            _hScroll.Dock = DockStyle.Bottom
            AddHandler _vScroll.ValueChanged, Sub() SetTopRow(_vScroll.Value)
            AddHandler _hScroll.ValueChanged, Sub() SetLeftCol(_hScroll.Value)
            Controls.Add(_vScroll)
            Controls.Add(_hScroll)
            Size = New Size(240, 150)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            LayoutChanged()
        End Sub

#Region "Data"

        Public ReadOnly Property Rows As RowCollection
            Get
                Return _rows
            End Get
        End Property

        Public ReadOnly Property Cols As ColumnCollection
            Get
                Return _cols
            End Get
        End Property

        Public ReadOnly Property Styles As CellStyleCollection
            Get
                Return _styles
            End Get
        End Property

        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Return _rows(row).Data(col)
            End Get
            Set(ByVal value As Object)
                _rows(row).Data(col) = ConvertTo(value, If(row < _rows.Fixed, Nothing, _cols(col).DataType))
                If _redraw Then Invalidate()
            End Set
        End Property

        ' Values put into a typed column are turned into its type; what can't be turned stays as is.
        Private Shared Function ConvertTo(ByVal value As Object, ByVal t As Type) As Object
            If t Is Nothing OrElse value Is Nothing OrElse TypeOf value Is DBNull Then Return value
            If t.IsInstanceOfType(value) Then Return value
            If TypeOf value Is String AndAlso CStr(value).Trim() = "" AndAlso t IsNot GetType(String) Then Return Nothing
            Try
                If t Is GetType(Boolean) Then Return CBool(value)
                If t Is GetType(DateTime) Then Return CDate(value)
                Return Convert.ChangeType(value, t, CultureInfo.CurrentCulture)
            Catch
                Return value
            End Try
        End Function

        ' The text a cell shows: the DataMap's value for its key, else the value in the column's Format.
        Friend Function GetDataDisplay(ByVal row As Integer, ByVal col As Integer) As String
            Dim v As Object = Me(row, col)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
            If row >= _rows.Fixed Then
                Dim c As Column = _cols(col)
                If c.DataMap IsNot Nothing Then
                    If c.DataMap.Contains(v) Then Return CStr(If(c.DataMap(v), ""))
                    For Each k As Object In c.DataMap.Keys
                        If CStr(k) = CStr(v) Then Return CStr(If(c.DataMap(k), ""))
                    Next
                End If
                If c.Format <> "" AndAlso TypeOf v Is IFormattable Then
                    Return DirectCast(v, IFormattable).ToString(c.Format, CultureInfo.CurrentCulture)
                End If
            End If
            Return CStr(v)
        End Function

        Public Function GetCellRange(ByVal row As Integer, ByVal col As Integer) As CellRange
            Return New CellRange(Me, row, col, row, col)
        End Function

        Public Function GetCellRange(ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer) As CellRange
            Return New CellRange(Me, row1, col1, row2, col2)
        End Function

        Public Sub SetCellImage(ByVal row As Integer, ByVal col As Integer, ByVal newImage As Image)
            Dim r As Row = _rows(row)
            If r.Images Is Nothing Then r.Images = New Dictionary(Of Integer, Image)
            If newImage Is Nothing Then r.Images.Remove(col) Else r.Images(col) = newImage
            If _redraw Then Invalidate()
        End Sub

        Private Function GetCellImage(ByVal row As Integer, ByVal col As Integer) As Image
            Dim img As Image = Nothing
            Dim r As Row = _rows(row)
            If r.Images IsNot Nothing Then r.Images.TryGetValue(col, img)
            Return img
        End Function

        ' Adds a row at the end whose cells take the tab-separated parts of the text, column 0 first.
        Public Sub AddItem(ByVal item As String)
            Dim index As Integer = _rows.Count
            Dim parts() As String = If(item, "").Split(ControlChars.Tab)
            _rows.List.Insert(index, New Row(Me))
            For c As Integer = 0 To Math.Min(parts.Length, _cols.Count) - 1
                If parts.Length > 1 OrElse parts(0) <> "" Then Me(index, c) = parts(c)
            Next
            RowsChanged()
        End Sub

        Public Sub RemoveItem()
            If _rows.Count > _rows.Fixed Then RemoveItem(_rows.Count - 1)
        End Sub

        Public Sub RemoveItem(ByVal index As Integer)
            CancelEdit()
            _rows.List.RemoveAt(index)
            RowsChanged()
        End Sub

        ' Empties one cell (its value; ClearFlags.Content is the only flag used).
        Public Sub Clear(ByVal flags As ClearFlags, ByVal row As Integer, ByVal col As Integer)
            If (flags And ClearFlags.Content) <> 0 Then _rows(row).Data(col) = Nothing
            Invalidate()
        End Sub

        ' First row from rowStart down whose shown text in col matches; -1 if none.
        Public Function FindRow(ByVal data As Object, ByVal rowStart As Integer, ByVal col As Integer, ByVal caseSensitive As Boolean, ByVal fullMatch As Boolean, ByVal wrap As Boolean) As Integer
            Dim s As String = If(data Is Nothing, "", CStr(data))
            Dim cmp As StringComparison = If(caseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            If rowStart < 0 Then rowStart = 0
            Dim n As Integer = _rows.Count
            Dim last As Integer = If(wrap, n, n - rowStart)
            For i As Integer = 0 To last - 1
                Dim r As Integer = rowStart + i
                If r >= n Then
                    r = _rows.Fixed + (r - n)
                    If r >= rowStart Then Exit For
                End If
                Dim t As String = GetDataDisplay(r, col)
                If fullMatch Then
                    If String.Equals(t, s, cmp) Then Return r
                ElseIf t.StartsWith(s, cmp) Then
                    Return r
                End If
            Next
            Return -1
        End Function

        ' Sorts the data rows by the values of one column (numbers and dates as such, else text).
        Public Sub Sort(ByVal flags As SortFlags, ByVal col As Integer)
            CancelEdit()
            Dim f As Integer = _rows.Fixed
            If _rows.Count - f < 2 Then Return
            Dim cur As Row = If(_row >= f AndAlso _row < _rows.Count, _rows(_row), Nothing)
            Dim data As List(Of Row) = _rows.List.GetRange(f, _rows.Count - f)
            Dim keyed = data.Select(Function(r, i) New With {.Row = r, .Pos = i}).ToList()
            Dim sign As Integer = If((flags And SortFlags.Descending) <> 0, -1, 1)
            keyed.Sort(Function(a, b)
                           Dim c As Integer = CompareValues(a.Row.Data(col), b.Row.Data(col))
                           If c = 0 Then Return a.Pos.CompareTo(b.Pos)
                           Return sign * c
                       End Function)
            _rows.List.RemoveRange(f, data.Count)
            _rows.List.InsertRange(f, keyed.Select(Function(k) k.Row))
            If cur IsNot Nothing Then
                _row = _rows.List.IndexOf(cur)
                _rowSel = _row
            End If
            Invalidate()
        End Sub

        Private Shared Function CompareValues(ByVal a As Object, ByVal b As Object) As Integer
            Dim na As Boolean = a Is Nothing OrElse TypeOf a Is DBNull
            Dim nb As Boolean = b Is Nothing OrElse TypeOf b Is DBNull
            If na OrElse nb Then Return If(na, 0, 1) - If(nb, 0, 1)
            If a.GetType() Is b.GetType() AndAlso TypeOf a Is IComparable Then Return DirectCast(a, IComparable).CompareTo(b)
            If IsNumeric(a) AndAlso IsNumeric(b) AndAlso Not TypeOf a Is String AndAlso Not TypeOf b Is String Then Return CDbl(a).CompareTo(CDbl(b))
            Return String.Compare(CStr(a), CStr(b), StringComparison.CurrentCultureIgnoreCase)
        End Function

        ' Reads a text file into the grid from cell (0, 0): one row a line, Rows and Cols as the file needs.
        Public Sub LoadGrid(ByVal fileName As String, ByVal format As FileFormatEnum, ByVal flags As FileFlags, ByVal encoding As System.Text.Encoding)
            Dim seps() As Char
            Select Case format
                Case FileFormatEnum.TextComma : seps = {","c}
                Case FileFormatEnum.TextTab : seps = {ControlChars.Tab}
                Case Else : seps = ClipSeparators.Replace(vbCr, "").Replace(vbLf, "").ToCharArray()
            End Select
            Dim lines As New List(Of String())
            For Each line As String In File.ReadAllLines(fileName, encoding)
                lines.Add(SplitLine(line, seps, format = FileFormatEnum.TextComma))
            Next
            CancelEdit()
            Dim nCols As Integer = 1
            For Each l As String() In lines
                nCols = Math.Max(nCols, l.Length)
            Next
            _redraw = False
            _rows.List.Clear()
            If _cols.Count < nCols Then _cols.Count = nCols
            For r As Integer = 0 To lines.Count - 1
                _rows.List.Add(New Row(Me))
                For c As Integer = 0 To lines(r).Length - 1
                    Me(r, c) = lines(r)(c)
                Next
            Next
            _redraw = True
            RowsChanged()
        End Sub

        Private Shared Function SplitLine(ByVal line As String, ByVal seps() As Char, ByVal quotes As Boolean) As String()
            If Not quotes OrElse line.IndexOf(""""c) < 0 Then Return line.Split(seps)
            Dim parts As New List(Of String)
            Dim sb As New System.Text.StringBuilder
            Dim inQ As Boolean
            For i As Integer = 0 To line.Length - 1
                Dim ch As Char = line(i)
                If ch = """"c Then
                    If inQ AndAlso i + 1 < line.Length AndAlso line(i + 1) = """"c Then
                        sb.Append(ch) : i += 1
                    Else
                        inQ = Not inQ
                    End If
                ElseIf Not inQ AndAlso Array.IndexOf(seps, ch) >= 0 Then
                    parts.Add(sb.ToString()) : sb.Clear()
                Else
                    sb.Append(ch)
                End If
            Next
            parts.Add(sb.ToString())
            Return parts.ToArray()
        End Function

        ' See the top of this file for the format.
        Public Property ColumnInfo As String
            Get
                Return _columnInfo
            End Get
            Set(ByVal value As String)
                _columnInfo = If(value, "")
                If _columnInfo.Trim() = "" Then Return
                Dim entries() As String = _columnInfo.Split("|"c)
                _cols.Count = entries.Length
                If _rows.Count = 0 Then _rows.Count = 1
                For i As Integer = 0 To entries.Length - 1
                    Dim c As Column = _cols(i)
                    For Each pair As String In entries(i).Split(";"c)
                        Dim p As Integer = pair.IndexOf("="c)
                        If p < 0 Then Continue For
                        Dim k As String = pair.Substring(0, p).Trim()
                        Dim v As String = pair.Substring(p + 1)
                        Select Case k.ToLowerInvariant()
                            Case "name" : c.Name = v
                            Case "caption" : c.Caption = v
                            Case "width" : c.Width = CInt(Val(v))
                            Case "visible" : c.Visible = CBool(v)
                            Case "allowediting" : c.AllowEditing = CBool(v)
                            Case "format" : c.Format = v
                            Case "datatype" : c.DataType = TypeFromName(v)
                        End Select
                    Next
                Next
                LayoutChanged()
            End Set
        End Property

        Private Shared Function TypeFromName(ByVal name As String) As Type
            Select Case name.Trim().ToLowerInvariant()
                Case "", "nothing" : Return Nothing
                Case "integer" : Return GetType(Integer)
                Case "long" : Return GetType(Long)
                Case "date" : Return GetType(DateTime)
                Case Else
                    Dim t As Type = Type.GetType(name.Trim(), False, True)
                    If t Is Nothing Then t = Type.GetType("System." & name.Trim(), False, True)
                    Return t
            End Select
        End Function

#End Region

#Region "Cursor and selection"

        Public Property Row As Integer
            Get
                Return _row
            End Get
            Set(ByVal value As Integer)
                MoveTo(value, _col, value, _col, False)
            End Set
        End Property

        Public Property Col As Integer
            Get
                Return _col
            End Get
            Set(ByVal value As Integer)
                MoveTo(_row, value, _row, value, False)
            End Set
        End Property

        Public ReadOnly Property MouseRow As Integer
            Get
                Return _mouseRow
            End Get
        End Property

        Public ReadOnly Property MouseCol As Integer
            Get
                Return _mouseCol
            End Get
        End Property

        Public ReadOnly Property Selection As CellRange
            Get
                Return New CellRange(Me, _row, _col, _rowSel, _colSel)
            End Get
        End Property

        Public ReadOnly Property Editor As Control
            Get
                Return If(_inEdit, _editor, Nothing)
            End Get
        End Property

        Public Property Redraw As Boolean
            Get
                Return _redraw
            End Get
            Set(ByVal value As Boolean)
                _redraw = value
                If value Then LayoutChanged()
            End Set
        End Property

        Public Property ScrollBars As ScrollBars
            Get
                Return _scrollBars
            End Get
            Set(ByVal value As ScrollBars)
                _scrollBars = value
                LayoutChanged()
            End Set
        End Property

        Public Overloads Sub [Select](ByVal row As Integer, ByVal col As Integer)
            MoveTo(row, col, row, col, True)
        End Sub

        Public Overloads Sub [Select](ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer, ByVal show As Boolean)
            MoveTo(row1, col1, row2, col2, show)
            If SelectionMode = SelectionModeEnum.ListBox Then MarkRows(row1, row2, True)
        End Sub

        ' In ListBox mode: marks the data rows from r1 to r2, unmarking the others when only is set.
        Private Sub MarkRows(ByVal r1 As Integer, ByVal r2 As Integer, ByVal only As Boolean)
            For i As Integer = 0 To _rows.Count - 1
                Dim inside As Boolean = i >= _rows.Fixed AndAlso i >= Math.Min(r1, r2) AndAlso i <= Math.Max(r1, r2)
                If inside Then
                    _rows(i).Mark = True
                ElseIf only Then
                    _rows(i).Mark = False
                End If
            Next
            Invalidate()
        End Sub

        ' Moves the cursor, raising BeforeRowColChange (which may cancel) and AfterRowColChange when
        ' row or column change. Returns False when cancelled.
        Private Function MoveTo(ByVal row As Integer, ByVal col As Integer, ByVal rowSel As Integer, ByVal colSel As Integer, ByVal show As Boolean) As Boolean
            If row >= _rows.Count Then row = _rows.Count - 1
            If col >= _cols.Count Then col = _cols.Count - 1
            If rowSel >= _rows.Count Then rowSel = _rows.Count - 1
            If colSel >= _cols.Count Then colSel = _cols.Count - 1
            If row <> _row OrElse col <> _col Then
                FinishEditing()
                Dim e As New RangeEventArgs
                RaiseEvent BeforeRowColChange(Me, e)
                If e.Cancel Then Return False
                _row = row : _col = col : _rowSel = rowSel : _colSel = colSel
                If show Then ShowCell(row, col)
                Invalidate()
                RaiseEvent AfterRowColChange(Me, New RangeEventArgs)
            Else
                _rowSel = rowSel : _colSel = colSel
                If show Then ShowCell(row, col)
                Invalidate()
            End If
            Return True
        End Function

        ' Brings a cell into view by scrolling.
        Private Sub ShowCell(ByVal row As Integer, ByVal col As Integer)
            If row >= _rows.Fixed AndAlso row < _rows.Count Then
                If row < _rows.Fixed + _topRow Then
                    SetTopRow(row - _rows.Fixed)
                Else
                    While _topRow < MaxTopRow() AndAlso RowBottom(row) > DataHeight()
                        SetTopRow(_topRow + 1)
                    End While
                End If
            End If
            If col >= _cols.Fixed AndAlso col < _cols.Count Then
                If col < _cols.Fixed + _leftCol Then
                    SetLeftCol(col - _cols.Fixed)
                Else
                    While _leftCol < MaxLeftCol() AndAlso ColRight(col) > DataWidth()
                        SetLeftCol(_leftCol + 1)
                    End While
                End If
            End If
        End Sub

#End Region

#Region "Layout"

        Friend Sub RowsChanged()
            Dim n As Integer = _rows.Count
            If _row >= n OrElse _rowSel >= n Then
                _row = Math.Min(_row, n - 1)
                _rowSel = Math.Min(_rowSel, n - 1)
                If _row < _rows.Fixed Then _row = -1 : _rowSel = -1
            End If
            ' The cursor goes to the first data cell as soon as there is one.
            If _row < 0 AndAlso n > _rows.Fixed Then
                _row = _rows.Fixed : _rowSel = _row
                If _col < _cols.Fixed Then _col = Math.Min(_cols.Fixed, _cols.Count - 1) : _colSel = _col
            End If
            If _inEdit AndAlso _editRow >= n Then CancelEdit()
            LayoutChanged()
        End Sub

        Friend Sub ColsChanged()
            If _col >= _cols.Count Then _col = _cols.Count - 1 : _colSel = _col
            If _colSel >= _cols.Count Then _colSel = _cols.Count - 1
            LayoutChanged()
        End Sub

        Friend Sub LayoutChanged()
            If Not _redraw Then Return
            Dim needV As Boolean = (_scrollBars And ScrollBars.Vertical) <> 0 AndAlso TotalRowsHeight() > ClientSize.Height
            Dim needH As Boolean = (_scrollBars And ScrollBars.Horizontal) <> 0 AndAlso Not ExtendLastCol AndAlso TotalColsWidth() > ClientSize.Width - If(needV, _vScroll.Width, 0)
            _vScroll.Visible = needV
            _hScroll.Visible = needH
            _vScroll.Minimum = 0 : _vScroll.SmallChange = 1 : _vScroll.LargeChange = Math.Max(1, VisibleDataRows())
            _vScroll.Maximum = Math.Max(0, MaxTopRow() + _vScroll.LargeChange - 1)
            _hScroll.Minimum = 0 : _hScroll.SmallChange = 1 : _hScroll.LargeChange = 1
            _hScroll.Maximum = Math.Max(0, MaxLeftCol())
            If _topRow > MaxTopRow() Then SetTopRow(MaxTopRow())
            If _leftCol > MaxLeftCol() Then SetLeftCol(MaxLeftCol())
            If Not (needV) AndAlso _topRow <> 0 Then SetTopRow(0)
            If Not (needH) AndAlso _leftCol <> 0 Then SetLeftCol(0)
            PlaceEditor()
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            LayoutChanged()
        End Sub

        ' The form's autoscaling scales the column widths with the grid, so that the columns keep
        ' their place under the controls laid out beside them.
        Protected Overrides Sub ScaleControl(ByVal factor As SizeF, ByVal specified As BoundsSpecified)
            MyBase.ScaleControl(factor, specified)
            For Each c As Column In _cols.List
                If c.Width > 0 Then c.Width = CInt(c.Width * factor.Width)
            Next
        End Sub

        Private Function DataHeight() As Integer
            Return ClientSize.Height - If(_hScroll.Visible, _hScroll.Height, 0)
        End Function

        Private Function DataWidth() As Integer
            Return ClientSize.Width - If(_vScroll.Visible, _vScroll.Width, 0)
        End Function

        Private Function TotalRowsHeight() As Integer
            Dim h As Integer = 0
            For Each r As Row In _rows.List
                h += r.HeightDisplay
            Next
            Return h
        End Function

        Private Function TotalColsWidth() As Integer
            Dim w As Integer = 0
            For Each c As Column In _cols.List
                w += c.WidthDisplay
            Next
            Return w
        End Function

        Private Function FixedHeight() As Integer
            Dim h As Integer = 0
            For i As Integer = 0 To Math.Min(_rows.Fixed, _rows.Count) - 1
                h += _rows(i).HeightDisplay
            Next
            Return h
        End Function

        Private Function FixedWidth() As Integer
            Dim w As Integer = 0
            For i As Integer = 0 To Math.Min(_cols.Fixed, _cols.Count) - 1
                w += _cols(i).WidthDisplay
            Next
            Return w
        End Function

        Private Function VisibleDataRows() As Integer
            Dim h As Integer = DataHeight() - FixedHeight()
            Return Math.Max(1, h \ Math.Max(1, _rows.DefaultSize))
        End Function

        ' The largest first row that still fills the view.
        Private Function MaxTopRow() As Integer
            Dim avail As Integer = DataHeight() - FixedHeight()
            Dim i As Integer = _rows.Count - 1
            Dim h As Integer = 0
            While i >= _rows.Fixed
                h += _rows(i).HeightDisplay
                If h > avail Then Exit While
                i -= 1
            End While
            Return Math.Max(0, i + 1 - _rows.Fixed)
        End Function

        Private Function MaxLeftCol() As Integer
            Dim avail As Integer = DataWidth() - FixedWidth()
            Dim i As Integer = _cols.Count - 1
            Dim w As Integer = 0
            While i >= _cols.Fixed
                w += _cols(i).WidthDisplay
                If w > avail Then Exit While
                i -= 1
            End While
            Return Math.Max(0, i + 1 - _cols.Fixed)
        End Function

        Private Sub SetTopRow(ByVal value As Integer)
            value = Math.Max(0, Math.Min(value, MaxTopRow()))
            If value = _topRow Then Return
            _topRow = value
            If _vScroll.Value <> value AndAlso value <= _vScroll.Maximum Then _vScroll.Value = value
            PlaceEditor()
            Invalidate()
        End Sub

        Private Sub SetLeftCol(ByVal value As Integer)
            value = Math.Max(0, Math.Min(value, MaxLeftCol()))
            If value = _leftCol Then Return
            _leftCol = value
            If _hScroll.Value <> value AndAlso value <= _hScroll.Maximum Then _hScroll.Value = value
            PlaceEditor()
            Invalidate()
        End Sub

        ' Top of a row in client coordinates; -1 when scrolled out above.
        Private Function RowTop(ByVal row As Integer) As Integer
            Dim y As Integer = 0
            If row < _rows.Fixed Then
                For i As Integer = 0 To row - 1
                    y += _rows(i).HeightDisplay
                Next
                Return y
            End If
            If row < _rows.Fixed + _topRow Then Return -1
            y = FixedHeight()
            For i As Integer = _rows.Fixed + _topRow To row - 1
                y += _rows(i).HeightDisplay
            Next
            Return y
        End Function

        Private Function RowBottom(ByVal row As Integer) As Integer
            Return RowTop(row) + _rows(row).HeightDisplay
        End Function

        Private Function ColLeft(ByVal col As Integer) As Integer
            Dim x As Integer = 0
            If col < _cols.Fixed Then
                For i As Integer = 0 To col - 1
                    x += _cols(i).WidthDisplay
                Next
                Return x
            End If
            If col < _cols.Fixed + _leftCol Then Return -1
            x = FixedWidth()
            For i As Integer = _cols.Fixed + _leftCol To col - 1
                x += _cols(i).WidthDisplay
            Next
            Return x
        End Function

        Private Function ColWidthShown(ByVal col As Integer) As Integer
            Dim w As Integer = _cols(col).WidthDisplay
            If ExtendLastCol AndAlso col = LastVisibleCol() Then
                Dim rest As Integer = DataWidth() - ColLeft(col)
                If rest > w Then w = rest
            End If
            Return w
        End Function

        Private Function ColRight(ByVal col As Integer) As Integer
            Return ColLeft(col) + ColWidthShown(col)
        End Function

        Private Function LastVisibleCol() As Integer
            For i As Integer = _cols.Count - 1 To 0 Step -1
                If _cols(i).WidthDisplay > 0 Then Return i
            Next
            Return -1
        End Function

        Private Function CellRect(ByVal row As Integer, ByVal col As Integer) As Rectangle
            Dim y As Integer = RowTop(row)
            Dim x As Integer = ColLeft(col)
            If y < 0 OrElse x < 0 Then Return Rectangle.Empty
            Return New Rectangle(x, y, ColWidthShown(col), _rows(row).HeightDisplay)
        End Function

        ' The cell under a point: (row, col), -1 where there is none.
        Private Sub HitTest(ByVal p As Point, ByRef row As Integer, ByRef col As Integer)
            row = -1 : col = -1
            If p.X >= DataWidth() OrElse p.Y >= DataHeight() Then Return
            For i As Integer = 0 To _rows.Count - 1
                If i >= _rows.Fixed AndAlso i < _rows.Fixed + _topRow Then Continue For
                Dim t As Integer = RowTop(i)
                If t > p.Y Then Exit For
                If p.Y < t + _rows(i).HeightDisplay Then row = i : Exit For
            Next
            For i As Integer = 0 To _cols.Count - 1
                If i >= _cols.Fixed AndAlso i < _cols.Fixed + _leftCol Then Continue For
                Dim w As Integer = ColWidthShown(i)
                If w = 0 Then Continue For
                Dim l As Integer = ColLeft(i)
                If l > p.X Then Exit For
                If p.X < l + w Then col = i : Exit For
            Next
            If row < 0 OrElse col < 0 Then row = -1 : col = -1
        End Sub

#End Region

#Region "Painting"

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If Not _redraw Then Return
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            Dim dw As Integer = DataWidth()
            Dim dh As Integer = DataHeight()
            g.SetClip(New Rectangle(0, 0, dw, dh))
            Dim fmt As New StringFormat(StringFormatFlags.NoWrap) With {.LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
            Dim gridPen As New Pen(Color.LightGray)
            Dim lastVis As Integer = LastVisibleCol()
            For r As Integer = 0 To _rows.Count - 1
                If r >= _rows.Fixed AndAlso r < _rows.Fixed + _topRow Then Continue For
                Dim y As Integer = RowTop(r)
                If y >= dh Then Exit For
                Dim h As Integer = _rows(r).HeightDisplay
                If h = 0 Then Continue For
                For c As Integer = 0 To _cols.Count - 1
                    If c >= _cols.Fixed AndAlso c < _cols.Fixed + _leftCol Then Continue For
                    Dim w As Integer = ColWidthShown(c)
                    If w = 0 Then Continue For
                    Dim x As Integer = ColLeft(c)
                    If x >= dw Then Exit For
                    PaintCell(g, New Rectangle(x, y, w, h), r, c, fmt, gridPen)
                Next
            Next
            gridPen.Dispose()
            fmt.Dispose()
            g.ResetClip()
            MyBase.OnPaint(e)
        End Sub

        Private Sub PaintCell(ByVal g As Graphics, ByVal rc As Rectangle, ByVal r As Integer, ByVal c As Integer, ByVal fmt As StringFormat, ByVal gridPen As Pen)
            Dim isFixed As Boolean = r < _rows.Fixed OrElse c < _cols.Fixed
            Dim back As Color = BackColor
            Dim fore As Color = ForeColor
            Dim style As CellStyle = _rows(r).GetStyle(c)
            If isFixed Then
                back = SystemColors.Control
            Else
                If style IsNot Nothing AndAlso Not style.BackColor.IsEmpty Then back = style.BackColor
                If IsHighlighted(r, c) Then back = SystemColors.Highlight : fore = SystemColors.HighlightText
            End If
            If style IsNot Nothing AndAlso Not style.ForeColor.IsEmpty AndAlso back <> SystemColors.Highlight Then fore = style.ForeColor
            ' The cell with the cursor takes the colours of Styles.Focus where they are set.
            Dim focusStyle As CellStyle = _styles.Focus
            Dim isCursor As Boolean = Not isFixed AndAlso r = _row AndAlso c = _col
            If isCursor Then
                If Not focusStyle.BackColor.IsEmpty Then back = focusStyle.BackColor
                If Not focusStyle.ForeColor.IsEmpty Then fore = focusStyle.ForeColor
            End If
            Using b As New SolidBrush(back)
                g.FillRectangle(b, rc)
            End Using
            g.DrawLine(gridPen, rc.Right - 1, rc.Top, rc.Right - 1, rc.Bottom - 1)
            g.DrawLine(gridPen, rc.Left, rc.Bottom - 1, rc.Right - 1, rc.Bottom - 1)
            Dim textRc As New Rectangle(rc.X + 2, rc.Y, rc.Width - 4, rc.Height - 1)
            Dim img As Image = GetCellImage(r, c)
            If img IsNot Nothing Then
                Dim ih As Integer = Math.Min(img.Height, rc.Height - 2)
                Dim iw As Integer = If(img.Height > 0, img.Width * ih \ img.Height, img.Width)
                g.DrawImage(img, rc.X + 2, rc.Y + (rc.Height - ih) \ 2, iw, ih)
                textRc.X += iw + 2 : textRc.Width -= iw + 2
            End If
            If Not isFixed AndAlso _cols(c).DataType Is GetType(Boolean) Then
                Dim v As Object = Me(r, c)
                If v IsNot Nothing AndAlso Not TypeOf v Is DBNull Then
                    Dim s As Integer = Math.Min(13, rc.Height - 4)
                    Dim box As New Rectangle(rc.X + (rc.Width - s) \ 2, rc.Y + (rc.Height - s) \ 2, s, s)
                    ControlPaint.DrawCheckBox(g, box, If(CBool(v), ButtonState.Checked Or ButtonState.Flat, ButtonState.Flat))
                End If
            ElseIf Not (_inEdit AndAlso r = _editRow AndAlso c = _editCol) Then
                Dim txt As String = GetDataDisplay(r, c)
                If txt <> "" Then
                    Dim v As Object = Me(r, c)
                    fmt.Alignment = If(Not isFixed AndAlso v IsNot Nothing AndAlso Not TypeOf v Is String AndAlso IsNumeric(v) AndAlso _cols(c).DataMap Is Nothing, StringAlignment.Far, StringAlignment.Near)
                    Using b As New SolidBrush(fore)
                        g.DrawString(txt, Font, b, textRc, fmt)
                    End Using
                End If
            End If
            If isCursor AndAlso Focused AndAlso FocusRect <> FocusRectEnum.None Then
                If focusStyle.Border.Style <> BorderStyleEnum.None AndAlso Not focusStyle.Border.Color.IsEmpty Then
                    Using pn As New Pen(focusStyle.Border.Color, Math.Max(1, focusStyle.Border.Width))
                        g.DrawRectangle(pn, rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
                    End Using
                Else
                    ControlPaint.DrawFocusRectangle(g, New Rectangle(rc.X, rc.Y, rc.Width - 1, rc.Height - 1))
                End If
            End If
        End Sub

        Private Function IsHighlighted(ByVal r As Integer, ByVal c As Integer) As Boolean
            If _row < _rows.Fixed Then Return False
            Dim sel As CellRange = Selection
            Select Case SelectionMode
                Case SelectionModeEnum.ListBox
                    Return _rows(r).Mark
                Case SelectionModeEnum.Row
                    Return r >= sel.TopRow AndAlso r <= sel.BottomRow
                Case SelectionModeEnum.Cell
                    Return r = _row AndAlso c = _col
                Case Else
                    Return r >= sel.TopRow AndAlso r <= sel.BottomRow AndAlso c >= Math.Min(_col, _colSel) AndAlso c <= Math.Max(_col, _colSel)
            End Select
        End Function

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub

#End Region

#Region "Mouse and keys"

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            HitTest(e.Location, _mouseRow, _mouseCol)
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            HitTest(e.Location, _mouseRow, _mouseCol)
            If Not Focused Then Focus()
            If e.Button = MouseButtons.Left AndAlso _mouseRow >= _rows.Fixed Then
                Dim r As Integer = _mouseRow
                Dim c As Integer = If(_mouseCol >= _cols.Fixed, _mouseCol, Math.Max(_col, _cols.Fixed))
                Dim wasCurrent As Boolean = r = _row AndAlso c = _col
                Dim shift As Boolean = (ModifierKeys And Keys.Shift) <> 0
                Dim ctrl As Boolean = (ModifierKeys And Keys.Control) <> 0
                Dim anchor As Integer = _row
                Dim moved As Boolean
                If shift AndAlso _row >= _rows.Fixed AndAlso SelectionMode <> SelectionModeEnum.Cell AndAlso SelectionMode <> SelectionModeEnum.Row Then
                    _rowSel = r : _colSel = c
                    moved = True
                    Invalidate()
                Else
                    moved = MoveTo(r, c, r, c, True)
                End If
                If moved AndAlso SelectionMode = SelectionModeEnum.ListBox Then
                    If ctrl Then
                        _rows(r).Mark = Not _rows(r).Mark
                    ElseIf shift AndAlso anchor >= _rows.Fixed Then
                        MarkRows(anchor, r, True)
                    Else
                        MarkRows(r, r, True)
                    End If
                    Invalidate()
                End If
                If moved AndAlso _mouseCol >= _cols.Fixed AndAlso CanEdit(r, c) Then
                    If _cols(c).DataType Is GetType(Boolean) Then
                        ToggleCheck(r, c)
                    ElseIf wasCurrent AndAlso _cols(c).DataMap IsNot Nothing Then
                        StartEditing(r, c, Nothing)
                    End If
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            If _mouseRow >= _rows.Fixed AndAlso _mouseCol >= _cols.Fixed AndAlso _mouseRow = _row AndAlso _mouseCol = _col AndAlso Not _inEdit Then
                If _cols(_col).DataType IsNot GetType(Boolean) AndAlso CanEdit(_row, _col) Then StartEditing(_row, _col, Nothing)
            End If
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            FinishEditing()
            SetTopRow(_topRow - Math.Sign(e.Delta) * 3)
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown
                    Return True
                Case Keys.Enter
                    Return KeyActionEnter <> KeyActionEnum.None
                Case Keys.Tab
                    Return KeyActionTab <> KeyActionEnum.None AndAlso (keyData And (Keys.Control Or Keys.Alt)) = 0
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse _row < 0 Then Return
            Dim r As Integer = _row, c As Integer = _col
            Select Case e.KeyCode
                Case Keys.Up : r -= 1
                Case Keys.Down : r += 1
                Case Keys.Left : c -= 1
                Case Keys.Right : c += 1
                Case Keys.PageUp : r -= VisibleDataRows()
                Case Keys.PageDown : r += VisibleDataRows()
                Case Keys.Home : c = _cols.Fixed
                Case Keys.End : c = _cols.Count - 1
                Case Keys.F2
                    If CanEdit(_row, _col) Then StartEditing(_row, _col, Nothing)
                    e.Handled = True
                    Return
                Case Keys.Space
                    If CanEdit(_row, _col) AndAlso _cols(_col).DataType Is GetType(Boolean) Then ToggleCheck(_row, _col)
                    e.Handled = True
                    Return
                Case Keys.Enter
                    KeyAction(KeyActionEnter)
                    e.Handled = True
                    Return
                Case Keys.Tab
                    KeyAction(KeyActionTab)
                    e.Handled = True
                    Return
                Case Else
                    Return
            End Select
            e.Handled = True
            r = Math.Max(_rows.Fixed, Math.Min(r, _rows.Count - 1))
            c = Math.Max(_cols.Fixed, Math.Min(c, _cols.Count - 1))
            While c > _cols.Fixed AndAlso _cols(c).WidthDisplay = 0 AndAlso c < _col
                c -= 1
            End While
            While c < _cols.Count - 1 AndAlso _cols(c).WidthDisplay = 0
                c += 1
            End While
            If MoveTo(r, c, r, c, True) AndAlso SelectionMode = SelectionModeEnum.ListBox Then MarkRows(r, r, True)
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse _row < _rows.Fixed OrElse _col < _cols.Fixed Then Return
            If Char.IsControl(e.KeyChar) OrElse e.KeyChar = " "c Then Return
            If CanEdit(_row, _col) AndAlso _cols(_col).DataType IsNot GetType(Boolean) Then
                StartEditing(_row, _col, e.KeyChar.ToString())
                e.Handled = True
            End If
        End Sub

        ' Enter or Tab: MoveDown goes one row down, MoveAcross one visible column right, then to
        ' the start of the next row.
        Private Sub KeyAction(ByVal action As KeyActionEnum)
            Dim r As Integer = _row, c As Integer = _col
            Select Case action
                Case KeyActionEnum.MoveDown
                    If r < _rows.Count - 1 Then r += 1
                Case KeyActionEnum.MoveAcross
                    Dim n As Integer = c + 1
                    While n < _cols.Count AndAlso _cols(n).WidthDisplay = 0
                        n += 1
                    End While
                    If n < _cols.Count Then
                        c = n
                    ElseIf r < _rows.Count - 1 Then
                        r += 1
                        c = _cols.Fixed
                        While c < _cols.Count - 1 AndAlso _cols(c).WidthDisplay = 0
                            c += 1
                        End While
                    End If
                Case Else
                    Return
            End Select
            MoveTo(r, c, r, c, True)
        End Sub

#End Region

#Region "Editing"

        Private Function CanEdit(ByVal r As Integer, ByVal c As Integer) As Boolean
            Return AllowEditing AndAlso r >= _rows.Fixed AndAlso c >= _cols.Fixed AndAlso r < _rows.Count AndAlso c < _cols.Count AndAlso _cols(c).AllowEditing
        End Function

        Private Sub ToggleCheck(ByVal r As Integer, ByVal c As Integer)
            Dim v As Object = Me(r, c)
            Dim b As Boolean = v IsNot Nothing AndAlso Not TypeOf v Is DBNull AndAlso CBool(v)
            Me(r, c) = Not b
            RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
        End Sub

        ' Opens the editor on a cell: a drop-down list of the DataMap's values, else a text box.
        Private Sub StartEditing(ByVal r As Integer, ByVal c As Integer, ByVal firstChar As String)
            FinishEditing()
            If r <> _row OrElse c <> _col Then
                If Not MoveTo(r, c, r, c, True) Then Return
            End If
            ShowCell(r, c)
            Dim column As Column = _cols(c)
            If _editor IsNot Nothing Then
                Controls.Remove(_editor)
                _editor.Dispose()
            End If
            If column.DataMap IsNot Nothing Then
                Dim cb As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Font = Font}
                Dim cur As Object = Me(r, c)
                For Each k As Object In column.DataMap.Keys
                    Dim i As Integer = cb.Items.Add(New MapItem(k, CStr(If(column.DataMap(k), ""))))
                    If cur IsNot Nothing AndAlso CStr(k) = CStr(cur) Then cb.SelectedIndex = i
                Next
                AddHandler cb.SelectionChangeCommitted, Sub() If Not cb.DroppedDown Then FinishEditing()
                AddHandler cb.DropDownClosed, Sub() BeginInvoke(New MethodInvoker(AddressOf FinishEditing))
                _editor = cb
            Else
                Dim tb As New EditorTextBox With {.BorderStyle = BorderStyle.None, .Font = Font}
                Dim v As Object = Me(r, c)
                tb.Text = If(v Is Nothing OrElse TypeOf v Is DBNull, "", CStr(v))
                _editor = tb
            End If
            AddHandler _editor.KeyDown, AddressOf Editor_KeyDown
            AddHandler _editor.Leave, Sub() FinishEditing(False)
            _editRow = r : _editCol = c
            _inEdit = True
            RaiseEvent SetupEditor(Me, New RowColEventArgs(r, c))
            If Not _inEdit Then Return
            Controls.Add(_editor)
            PlaceEditor()
            _editor.Focus()
            If TypeOf _editor Is TextBox Then
                Dim tb As TextBox = DirectCast(_editor, TextBox)
                If firstChar IsNot Nothing Then
                    tb.Text = firstChar
                    tb.SelectionStart = tb.Text.Length
                Else
                    tb.SelectAll()
                End If
            Else
                ' A typed letter picks the first entry that starts with it.
                Dim cb As ComboBox = DirectCast(_editor, ComboBox)
                If firstChar IsNot Nothing Then
                    Dim i As Integer = cb.FindString(firstChar)
                    If i >= 0 Then cb.SelectedIndex = i
                End If
                cb.DroppedDown = True
            End If
            Invalidate()
        End Sub

        ' Keeps Enter, Escape and Tab in the cell editor instead of the form's buttons.
        Private Class EditorTextBox
            Inherits TextBox
            Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
                Select Case keyData And Keys.KeyCode
                    Case Keys.Enter, Keys.Escape : Return True
                    Case Keys.Tab : Return DirectCast(Parent, C1FlexGrid).KeyActionTab <> KeyActionEnum.None
                End Select
                Return MyBase.IsInputKey(keyData)
            End Function
        End Class

        Private Class MapItem
            Public ReadOnly Key As Object
            Public ReadOnly Text As String
            Public Sub New(ByVal key As Object, ByVal text As String)
                Me.Key = key : Me.Text = text
            End Sub
            Public Overrides Function ToString() As String
                Return Text
            End Function
        End Class

        Private Sub PlaceEditor()
            If Not _inEdit OrElse _editor Is Nothing Then Return
            If _editRow >= _rows.Count OrElse _editCol >= _cols.Count Then Return
            Dim rc As Rectangle = CellRect(_editRow, _editCol)
            If rc.IsEmpty Then
                _editor.Visible = False
            Else
                _editor.Visible = True
                If TypeOf _editor Is TextBox Then
                    _editor.Bounds = New Rectangle(rc.X + 2, rc.Y + Math.Max(0, (rc.Height - _editor.Height) \ 2), rc.Width - 4, rc.Height - 2)
                Else
                    _editor.Bounds = New Rectangle(rc.X, rc.Y, rc.Width, rc.Height)
                End If
            End If
        End Sub

        Private Sub Editor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Escape
                    e.Handled = True
                    CancelEdit()
                    Focus()
                Case Keys.Enter
                    e.Handled = True
                    e.SuppressKeyPress = True
                    FinishEditing()
                    Focus()
                    KeyAction(KeyActionEnter)
                Case Keys.Tab
                    If KeyActionTab <> KeyActionEnum.None Then
                        e.Handled = True
                        FinishEditing()
                        Focus()
                        KeyAction(KeyActionTab)
                    End If
                Case Keys.Up, Keys.Down
                    If TypeOf sender Is TextBox Then
                        e.Handled = True
                        FinishEditing()
                        Focus()
                        OnKeyDown(New KeyEventArgs(e.KeyData))
                    End If
            End Select
        End Sub

        ' Takes the editor's value into the cell and raises AfterEdit.
        Private Sub FinishEditing()
            FinishEditing(True)
        End Sub

        Private Sub FinishEditing(ByVal refocus As Boolean)
            If Not _inEdit Then Return
            Dim r As Integer = _editRow, c As Integer = _editCol
            Dim ed As Control = _editor
            _inEdit = False
            Dim changed As Boolean = True
            If TypeOf ed Is ComboBox Then
                Dim it As MapItem = TryCast(DirectCast(ed, ComboBox).SelectedItem, MapItem)
                If it Is Nothing Then
                    changed = False
                Else
                    Me(r, c) = it.Key
                End If
            Else
                Me(r, c) = ed.Text
            End If
            HideEditor(ed, refocus)
            If changed Then RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
            Invalidate()
        End Sub

        Private Sub CancelEdit()
            If Not _inEdit Then Return
            _inEdit = False
            HideEditor(_editor, True)
            Invalidate()
        End Sub

        Private Sub HideEditor(ByVal ed As Control, ByVal refocus As Boolean)
            Dim hadFocus As Boolean = refocus AndAlso ed.ContainsFocus
            ed.Visible = False
            If hadFocus Then Focus()
        End Sub

#End Region

    End Class

End Namespace
