' Stand-in for Janus GridEX, the commercial grid that no package registry serves. It holds only
' the members that frmCorrPatient uses and hands the grid's work on to DataGridView; designer
' settings with no DataGridView counterpart are only held.
Public Enum InheritableBoolean
    [Default]
    [True]
    [False]
End Enum
Public Enum Appearance
    Standard
End Enum
Public Enum BackgroundGradientMode
    Vertical
End Enum
Public Enum CellToolTip
    Cell
End Enum
Public Enum ButtonAppearance
    Regular
End Enum
Public Enum EnterKeyBehavior
    ControlEnter
End Enum
Public Enum GridLineStyle
    Solid
End Enum
Public Enum TabKeyBehavior
    NextControl
End Enum
Public Enum ConditionOperator
    Equal
End Enum

Public Class GridEXFormatStyle
    Public Appearance As Appearance
    Public BackColorGradient As Color
    Public BackgroundGradientMode As BackgroundGradientMode
    Public Font As Font
    Public BackColor As Color
    Public ForeColor As Color
End Class

Public Class GridEXEditorsControlStyle
    Public ButtonAppearance As ButtonAppearance
End Class

''' <summary>
''' LayoutString holds one column a line: key, bound property and caption, separated by "|".
''' </summary>
Public Class GridEXLayout
    Public LayoutString As String
End Class

Public Class GridEXColumn
    Public DataMember As String
End Class

Public Class GridEXTable
    Public Columns As New Dictionary(Of String, GridEXColumn)
    Public FormatConditions As New List(Of GridEXFormatCondition)
End Class

Public Class GridEXRow
    Public DataRow As Object
End Class

Public Class GridEXFormatCondition
    Public FormatStyle As New GridEXFormatStyle
    Private m_column As GridEXColumn
    Private m_value As Object

    ''' <summary>
    ''' Only Equal is served. An InheritableBoolean value stands for the Boolean it names.
    ''' </summary>
    Public Sub New(ByVal column As GridEXColumn, ByVal op As ConditionOperator, ByVal value As Object)
        m_column = column
        m_value = value
        If TypeOf value Is InheritableBoolean Then
            m_value = (CType(value, InheritableBoolean) = InheritableBoolean.True)
        End If
    End Sub

    Friend Function Matches(ByVal item As Object) As Boolean
        Dim bound As Object = item.GetType().GetProperty(m_column.DataMember).GetValue(item, Nothing)
        Return Object.Equals(bound, m_value)
    End Function
End Class

Public Class GridEX
    Inherits DataGridView

    Public AcceptsEscape As Boolean
    Public AlternatingRowFormatStyle As New GridEXFormatStyle
    Public BlendColor As Color
    Public CellToolTip As CellToolTip
    Public EditorsControlStyle As New GridEXEditorsControlStyle
    Public EnterKeyBehavior As EnterKeyBehavior
    Public GridLineStyle As GridLineStyle
    Public GroupByBoxVisible As Boolean
    Public HeaderFormatStyle As New GridEXFormatStyle
    Public RecordNavigator As Boolean
    Public TabKeyBehavior As TabKeyBehavior
    Public RootTable As New GridEXTable
    Private m_layout As GridEXLayout

    Public Sub New()
        AutoGenerateColumns = False
        AllowUserToAddRows = False
        SelectionMode = DataGridViewSelectionMode.FullRowSelect
    End Sub

    Public Property AllowEdit() As InheritableBoolean
        Get
            Return If([ReadOnly], InheritableBoolean.False, InheritableBoolean.True)
        End Get
        Set(ByVal Value As InheritableBoolean)
            [ReadOnly] = (Value = InheritableBoolean.False)
        End Set
    End Property

    Public Property GridLineColor() As Color
        Get
            Return GridColor
        End Get
        Set(ByVal Value As Color)
            GridColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds the root table's columns, and the grid's, from the layout.
    ''' </summary>
    Public Property DesignTimeLayout() As GridEXLayout
        Get
            Return m_layout
        End Get
        Set(ByVal Value As GridEXLayout)
            m_layout = Value
            RootTable.Columns.Clear()
            Columns.Clear()
            For Each line As String In Value.LayoutString.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                Dim parts() As String = line.Trim().Split("|"c)
                RootTable.Columns.Add(parts(0), New GridEXColumn With {.DataMember = parts(1)})
                Columns.Add(New DataGridViewTextBoxColumn With {.Name = parts(0), .DataPropertyName = parts(1), .HeaderText = parts(2)})
            Next
        End Set
    End Property

    ''' <summary>
    ''' The row under the current cell, or Nothing when there is none.
    ''' </summary>
    Public Function GetRow() As GridEXRow
        If CurrentRow Is Nothing Then
            Return Nothing
        End If
        Return New GridEXRow With {.DataRow = CurrentRow.DataBoundItem}
    End Function

    ' Each format condition colours the rows whose bound object matches it.
    Protected Overrides Sub OnDataBindingComplete(ByVal e As DataGridViewBindingCompleteEventArgs)
        For Each row As DataGridViewRow In Rows
            For Each fc As GridEXFormatCondition In RootTable.FormatConditions
                If fc.Matches(row.DataBoundItem) Then
                    row.DefaultCellStyle.BackColor = fc.FormatStyle.BackColor
                    row.DefaultCellStyle.ForeColor = fc.FormatStyle.ForeColor
                End If
            Next
        Next
        MyBase.OnDataBindingComplete(e)
    End Sub
End Class
