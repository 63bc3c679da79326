' Stand-in for the multi-row sheet's template types (template text, template, cells, headers, enums, event args).
Imports System.Globalization

Namespace GrapeCity.Win.ElTabelle

    ''' <summary>Key actions for KeyAction and the Shortcuts table. The form uses the raw values 16, 18 and 22.</summary>
    Public Enum MKeyAction
        None = 0
        EndEdit = 1
        CellLeft = 2
        CellRight = 3
        Up = 4
        Down = 5
        ControlEnd = 15
        ''' <summary>First enabled cell of the current MRow.</summary>
        FirstCell = 16
        ''' <summary>First MRow.</summary>
        First = 18
        ''' <summary>Last MRow.</summary>
        Last = 19
        PreviousCell = 21
        ''' <summary>Next enabled cell in template order, wrapping to the next MRow (the Enter key).</summary>
        NextCell = 22
    End Enum

    Public Enum EditType
        Normal = 0
        AddRow = 1
        DeleteOnly = 2
    End Enum

    Public Enum VScrollUnit
        MRow = 0
        PixelNoIdle = 1
    End Enum

    Public Enum CellNotifyEvents
        ButtonClick = 0
        CheckBoxClick = 1
    End Enum

    Public Enum MoveStatus
        KeyMove = 0
        MouseMove = 1
        ArrowKey = 2
    End Enum

    Public Class MCellNotifyEventArgs
        Inherits EventArgs
        Public ReadOnly Property Name As CellNotifyEvents
        Public Sub New(ByVal name As CellNotifyEvents)
            Me.Name = name
        End Sub
    End Class

    Public Class MEnterEditEventArgs
        Inherits EventArgs
    End Class

    Public Class MLeaveCellEventArgs
        Inherits EventArgs
        Public ReadOnly Property MoveStatus As MoveStatus
        Public Property Cancel As Boolean
        Public Sub New(ByVal status As MoveStatus)
            MoveStatus = status
        End Sub
    End Class

    ''' <summary>A cell position: MRow index, template column and template row.</summary>
    Public Class MPosition
        Public ReadOnly Property MRow As Integer
        Public ReadOnly Property Column As Integer
        Public ReadOnly Property Row As Integer
        Public Sub New(ByVal mrow As Integer, ByVal column As Integer, ByVal row As Integer)
            Me.MRow = mrow
            Me.Column = column
            Me.Row = row
        End Sub
    End Class

    Friend Enum CellKind
        Text
        Number
        Check
        Button
        Label
    End Enum

    Friend Class CellDef
        Public Key As String
        Public Col As Integer
        Public Row As Integer
        Public Span As Integer
        Public Caption As String
        Public Kind As CellKind
        Public Enabled As Boolean
    End Class

    ''' <summary>
    ''' The template as text (the resx holds it as plain text): a line "W:" with the column widths,
    ''' then one line per cell "key,col,row,span,caption,editor,enabled" in tab order.
    ''' </summary>
    <TypeConverter(GetType(TemplateDataConverter))>
    Public Class TemplateData
        Friend ReadOnly Widths As New List(Of Integer)
        Friend ReadOnly Cells As New List(Of CellDef)
        Private mText As String = ""

        Public Shared Function Parse(ByVal text As String) As TemplateData
            Dim d As New TemplateData
            d.mText = text
            For Each raw As String In text.Replace(vbCr, vbLf).Split(ControlChars.Lf)
                Dim line As String = raw.Trim()
                If line = "" Then Continue For
                If line.StartsWith("W:", StringComparison.OrdinalIgnoreCase) Then
                    For Each w As String In line.Substring(2).Split(","c)
                        d.Widths.Add(Integer.Parse(w.Trim(), CultureInfo.InvariantCulture))
                    Next
                    Continue For
                End If
                Dim p() As String = line.Split(","c)
                If p.Length < 7 Then Throw New FormatException("template cell line: " & line)
                Dim c As New CellDef
                c.Key = p(0).Trim()
                c.Col = Integer.Parse(p(1).Trim(), CultureInfo.InvariantCulture)
                c.Row = Integer.Parse(p(2).Trim(), CultureInfo.InvariantCulture)
                c.Span = Math.Max(1, Integer.Parse(p(3).Trim(), CultureInfo.InvariantCulture))
                c.Caption = String.Join(",", p, 4, p.Length - 6).Trim()
                c.Kind = CType([Enum].Parse(GetType(CellKind), p(p.Length - 2).Trim(), True), CellKind)
                c.Enabled = (p(p.Length - 1).Trim() = "1")
                d.Cells.Add(c)
            Next
            Return d
        End Function

        Public Overrides Function ToString() As String
            Return mText
        End Function
    End Class

    Public Class TemplateDataConverter
        Inherits TypeConverter
        Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
            Return sourceType Is GetType(String) OrElse MyBase.CanConvertFrom(context, sourceType)
        End Function
        Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
            If TypeOf value Is String Then Return TemplateData.Parse(CStr(value))
            Return MyBase.ConvertFrom(context, culture, value)
        End Function
        Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
            Return destinationType Is GetType(String) OrElse MyBase.CanConvertTo(context, destinationType)
        End Function
        Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
            If destinationType Is GetType(String) AndAlso TypeOf value Is TemplateData Then Return value.ToString()
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function
    End Class

    ''' <summary>One cell of the template (the layout of one MRow).</summary>
    Public Class TemplateCell
        Friend ReadOnly Def As CellDef
        Friend ReadOnly Index As Integer
        Private mEditor As Editors.CellEditor

        Friend Sub New(ByVal def As CellDef, ByVal index As Integer)
            Me.Def = def
            Me.Index = index
            Enabled = def.Enabled
            Select Case def.Kind
                Case CellKind.Number : mEditor = New Editors.NumberEditor
                Case CellKind.Check : mEditor = New Editors.CheckEditor
                Case CellKind.Button : mEditor = New Editors.ButtonEditor
                Case CellKind.Label : mEditor = New Editors.LabelEditor
                Case Else : mEditor = New Editors.TextEditor
            End Select
        End Sub

        Public ReadOnly Property Key As String
            Get
                Return Def.Key
            End Get
        End Property

        Public Property Enabled As Boolean

        Public Property Editor As Editors.CellEditor
            Get
                Return mEditor
            End Get
            Set(ByVal value As Editors.CellEditor)
                mEditor = value
            End Set
        End Property

        Friend ReadOnly Property Kind As CellKind
            Get
                If TypeOf mEditor Is Editors.ButtonEditor Then Return CellKind.Button
                If TypeOf mEditor Is Editors.CheckEditor Then Return CellKind.Check
                If TypeOf mEditor Is Editors.LabelEditor Then Return CellKind.Label
                If TypeOf mEditor Is Editors.NumberEditor Then Return CellKind.Number
                Return CellKind.Text
            End Get
        End Property
    End Class

    ''' <summary>A column-header cell of the template, addressed by its top-left (col,row).</summary>
    Public Class ColumnHeaderCell
        Private ReadOnly mWidth As Integer
        Public Property Value As Object
        Friend Sub New(ByVal width As Integer, ByVal caption As Object)
            mWidth = width
            Value = caption
        End Sub
        ''' <summary>Width is that of the template column (col), height one header row.</summary>
        Public ReadOnly Property Size As Size
            Get
                Return New Size(mWidth, 20)
            End Get
        End Property
    End Class

    ''' <summary>The sheet's template: cells in tab order, column widths and header captions.</summary>
    Public Class Template
        Friend ReadOnly Widths As List(Of Integer)
        Friend ReadOnly CellList As New List(Of TemplateCell)
        Private ReadOnly mHeaders As New Dictionary(Of Long, ColumnHeaderCell)

        Friend Sub New(ByVal data As TemplateData)
            Widths = New List(Of Integer)(data.Widths)
            For i As Integer = 0 To data.Cells.Count - 1
                CellList.Add(New TemplateCell(data.Cells(i), i))
            Next
        End Sub

        Friend Function ColumnWidth(ByVal col As Integer) As Integer
            If col >= 0 AndAlso col < Widths.Count Then Return Widths(col)
            Return 0
        End Function

        Friend Function CellWidth(ByVal c As TemplateCell) As Integer
            Dim w As Integer = 0
            For k As Integer = c.Def.Col To c.Def.Col + c.Def.Span - 1
                w += ColumnWidth(k)
            Next
            Return w
        End Function

        Friend Function ColumnLeft(ByVal col As Integer) As Integer
            Dim x As Integer = 0
            For k As Integer = 0 To col - 1
                x += ColumnWidth(k)
            Next
            Return x
        End Function

        Friend Function IndexOfKey(ByVal key As String) As Integer
            For Each c As TemplateCell In CellList
                If c.Def.Key = key Then Return c.Index
            Next
            Return -1
        End Function

        ''' <summary>The cell whose top-left is (col,row); else the cell covering (col,row); else Nothing.</summary>
        Friend Function CellAt(ByVal col As Integer, ByVal row As Integer) As TemplateCell
            For Each c As TemplateCell In CellList
                If c.Def.Col = col AndAlso c.Def.Row = row Then Return c
            Next
            For Each c As TemplateCell In CellList
                If c.Def.Row = row AndAlso col >= c.Def.Col AndAlso col < c.Def.Col + c.Def.Span Then Return c
            Next
            Return Nothing
        End Function

        Public ReadOnly Property Cells(ByVal col As Integer, ByVal row As Integer) As TemplateCell
            Get
                Return CellAt(col, row)
            End Get
        End Property

        Public ReadOnly Property ColumnHeaders(ByVal col As Integer, ByVal row As Integer) As ColumnHeaderCell
            Get
                Dim k As Long = CLng(col) * 1000 + row
                Dim h As ColumnHeaderCell = Nothing
                If Not mHeaders.TryGetValue(k, h) Then
                    Dim caption As Object = Nothing
                    For Each c As TemplateCell In CellList
                        If c.Def.Col = col AndAlso c.Def.Row = row Then caption = c.Def.Caption
                    Next
                    h = New ColumnHeaderCell(ColumnWidth(col), caption)
                    mHeaders(k) = h
                End If
                Return h
            End Get
        End Property

        ''' <summary>Header caption shown for a cell: the value of the header at its top-left.</summary>
        Friend Function HeaderText(ByVal c As TemplateCell) As String
            Dim v As Object = ColumnHeaders(c.Def.Col, c.Def.Row).Value
            If v Is Nothing Then Return ""
            Return v.ToString()
        End Function
    End Class

End Namespace
