' Stand-in for ComponentOne's smaller WinForms parts: C1.Win.C1Sizer (C1Sizer), C1.Win.C1Input (FormatTypeEnum),
' C1.Win.C1List (C1Combo, LineStyleEnum) and C1.Win.C1Ribbon (C1StatusBar).
Imports System.ComponentModel

Namespace C1.Win.C1Sizer

    Public Enum AutoSizeEnum
        None = 0
        Grid = 1
    End Enum

    ''' <summary>A panel that, in Grid mode, keeps its children's places and sizes in proportion when resized.
    ''' GridDefinition (the designer's band layout) is kept as given.</summary>
    Public Class C1Sizer
        Inherits Panel
        Implements ISupportInitialize

        Private _mode As AutoSizeEnum
        Private refSize As Size
        Private ReadOnly refBounds As New Dictionary(Of Control, Rectangle)

        Public Property GridDefinition As String

        Public Shadows Property AutoSizeMode As AutoSizeEnum
            Get
                Return _mode
            End Get
            Set(ByVal value As AutoSizeEnum)
                _mode = value
                refBounds.Clear()
                refSize = ClientSize
                If value = AutoSizeEnum.Grid Then
                    For Each c As Control In Controls : refBounds(c) = c.Bounds : Next
                End If
            End Set
        End Property

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If _mode = AutoSizeEnum.Grid AndAlso refSize.Width > 0 AndAlso refSize.Height > 0 Then
                Dim b As Rectangle = e.Control.Bounds
                Dim fx As Double = refSize.Width / Math.Max(1, ClientSize.Width), fy As Double = refSize.Height / Math.Max(1, ClientSize.Height)
                refBounds(e.Control) = New Rectangle(CInt(b.X * fx), CInt(b.Y * fy), CInt(b.Width * fx), CInt(b.Height * fy))
            End If
        End Sub

        Protected Overrides Sub OnControlRemoved(ByVal e As ControlEventArgs)
            MyBase.OnControlRemoved(e)
            refBounds.Remove(e.Control)
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            If _mode <> AutoSizeEnum.Grid OrElse refSize.Width <= 0 OrElse refSize.Height <= 0 Then Return
            ' Children are scaled by the ratio of the new client size to the size captured when
            ' Grid mode was set. GridDefinition is never read for layout, unlike C1Sizer, which
            ' places children in the bands that GridDefinition describes.
            Dim fx As Double = ClientSize.Width / refSize.Width, fy As Double = ClientSize.Height / refSize.Height
            For Each kv In refBounds
                Dim b As Rectangle = kv.Value
                kv.Key.Bounds = New Rectangle(CInt(b.X * fx), CInt(b.Y * fy), CInt(b.Width * fx), CInt(b.Height * fy))
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace C1.Win.C1Input

    Public Enum FormatTypeEnum
        GeneralNumber = 0
        Currency = 1
    End Enum

End Namespace

Namespace C1.Win.C1List

    Public Enum LineStyleEnum
        None = 0
        [Single] = 1
    End Enum

    Public Class GridLines
        Public Property Style As LineStyleEnum
        Public Property Color As Color
    End Class

    ''' <summary>A combo box over a list of rows: DataSource takes the rows of any IEnumerable when set,
    ''' DisplayMember names the shown property, ValueMember the one SelectedValue reads and sets.</summary>
    Public Class C1Combo
        Inherits ComboBox
        Implements ISupportInitialize

        Private rows As New List(Of Object)
        Private _display As String = ""
        Private _value As String = ""

        Public Property AddItemSeparator As Char = ";"c
        Public Property AutoCompletion As Boolean
        Public Property Caption As String
        Public Property CaptionHeight As Integer
        Public Property CaptionVisible As Boolean
        Public Property CharacterCasing As CharacterCasing
        Public Property ColumnCaptionHeight As Integer
        Public Property ColumnFooterHeight As Integer
        Public Property ColumnHeaders As Boolean
        Public Property ContentHeight As Integer
        Public Property DeadAreaBackColor As Color
        Public Property EditorHeight As Integer
        Public Property ExtendRightColumn As Boolean
        Public ReadOnly Property Images As New List(Of Image)
        Public Property MatchEntryTimeout As Long
        Public ReadOnly Property RowDivider As New GridLines
        Public Property RowSubDividerColor As Color
        Public Property RowTracking As Boolean
        Public Property SuperBack As Boolean
        Public Property PropBag As String

        Public Property EditorFont As Font
            Get
                Return Font
            End Get
            Set(ByVal value As Font)
                Font = value
            End Set
        End Property

        Public Property EditorBackColor As Color
            Get
                Return BackColor
            End Get
            Set(ByVal value As Color)
                BackColor = value
            End Set
        End Property

        Public Property EditorForeColor As Color
            Get
                Return ForeColor
            End Get
            Set(ByVal value As Color)
                ForeColor = value
            End Set
        End Property

        Public Property MouseCursor As Cursor
            Get
                Return Cursor
            End Get
            Set(ByVal value As Cursor)
                Cursor = value
            End Set
        End Property

        ''' <summary>Only values of the list can be chosen.</summary>
        Public Property LimitToList As Boolean
            Get
                Return DropDownStyle = ComboBoxStyle.DropDownList
            End Get
            Set(ByVal value As Boolean)
                DropDownStyle = If(value, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property

        Public Shadows Property DataSource As Object
            Get
                ' Gives back the copied List(Of Object), not the object that was assigned. The
                ' ComponentOne C1Combo returns the source it was set to.
                Return rows
            End Get
            Set(ByVal value As Object)
                rows = New List(Of Object)
                If value IsNot Nothing Then
                    For Each o As Object In CType(value, IEnumerable) : rows.Add(o) : Next
                End If
                RefreshCols()
            End Set
        End Property

        Public Shadows Property DisplayMember As String
            Get
                Return _display
            End Get
            Set(ByVal value As String)
                _display = value
            End Set
        End Property

        Public Shadows Property ValueMember As String
            Get
                Return _value
            End Get
            Set(ByVal value As String)
                _value = value
            End Set
        End Property

        ''' <summary>Shows the rows again with DisplayMember.</summary>
        Public Sub RefreshCols()
            Dim sel As Object = SelectedValue
            Items.Clear()
            For Each o As Object In rows : Items.Add(Convert.ToString(Member(o, _display))) : Next
            SelectedValue = sel
        End Sub

        Public Shadows Property SelectedValue As Object
            Get
                If SelectedIndex < 0 OrElse SelectedIndex >= rows.Count Then Return Nothing
                Return Member(rows(SelectedIndex), _value)
            End Get
            Set(ByVal value As Object)
                SelectedIndex = rows.FindIndex(Function(o) value IsNot Nothing AndAlso Equals(Convert.ToString(Member(o, _value)), Convert.ToString(value)))
            End Set
        End Property

        Private Shared Function Member(ByVal row As Object, ByVal name As String) As Object
            If String.IsNullOrEmpty(name) Then Return row
            Dim p As PropertyDescriptor = TypeDescriptor.GetProperties(row).Find(name, True)
            Return If(p Is Nothing, row, p.GetValue(row))
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace C1.Win.C1Ribbon

    ''' <summary>The status bar of the framework's forms.</summary>
    Public Class C1StatusBar
        Inherits StatusStrip
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
