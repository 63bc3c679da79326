' Stand-in for the multi-row sheet's cell editors (namespace ...ElTabelle.Editors).
Namespace GrapeCity.Win.ElTabelle.Editors

    ''' <summary>Base of the cell editors; the editor of a template cell decides how the cell behaves.</summary>
    Public MustInherit Class CellEditor
    End Class

    ''' <summary>Free text. With LengthAsByte, MaxLength counts bytes (full-width = 2).</summary>
    Public Class TextEditor
        Inherits CellEditor
        Public Property LengthAsByte As Boolean
        Public Property MaxLength As Integer
    End Class

    ''' <summary>Numeric text; the value is a Decimal.</summary>
    Public Class NumberEditor
        Inherits CellEditor
        Public Property SpinOnKeys As Boolean = True
        Public Property Format As NumberFormat
        Public Property DisplayFormat As NumberFormat
    End Class

    ''' <summary>Any text; Shift+Up/Down steps through Items.</summary>
    Public Class ComboBoxEditor
        Inherits CellEditor
        Public ReadOnly Property Items As New List(Of String)
    End Class

    ''' <summary>A button cell: click or Space raises CellNotify(ButtonClick).</summary>
    Public Class ButtonEditor
        Inherits CellEditor
    End Class

    ''' <summary>A check cell holding 0/1: click or Space raises CellNotify(CheckBoxClick).</summary>
    Friend Class CheckEditor
        Inherits CellEditor
    End Class

    ''' <summary>Display only.</summary>
    Friend Class LabelEditor
        Inherits CellEditor
    End Class

    ''' <summary>A number pattern (.NET custom numeric format) with prefix/suffix texts.</summary>
    Public Class NumberFormat
        Public ReadOnly Property Pattern As String
        Private ReadOnly mParts() As String

        Public Sub New(ByVal pattern As String, ByVal positivePrefix As String, ByVal positiveSuffix As String,
                       ByVal negativePrefix As String, ByVal negativeSuffix As String,
                       ByVal zeroPrefix As String, ByVal zeroSuffix As String)
            Me.Pattern = pattern
            mParts = New String() {positivePrefix, positiveSuffix, negativePrefix, negativeSuffix, zeroPrefix, zeroSuffix}
        End Sub

        Friend Function FormatValue(ByVal d As Decimal) As String
            Dim s As String = Math.Abs(d).ToString(Pattern)
            If d < 0 Then Return mParts(2) & s & mParts(3)
            Return s
        End Function
    End Class

End Namespace
