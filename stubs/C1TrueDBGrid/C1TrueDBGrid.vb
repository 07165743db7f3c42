' Stand-in for the commercial grid C1.Win.C1TrueDBGrid.C1TrueDBGrid, which no package registry
' serves. It is built on the Windows Forms DataGridView and holds only the members that the
' ThemaPerson control uses; the designer's layout properties are kept as plain values.

''' <summary>
''' Shows the rows of DataSource/DataMember, one row current at a time.
''' </summary>
Public Class C1TrueDBGrid
    Inherits DataGridView

    Private ReadOnly m_Columns As New C1DataColumnCollection(Me)
    Private ReadOnly m_Splits As New List(Of Split)

    Public Property AlternatingRows As Boolean
    Public Property FetchRowStyles As Boolean
    Public Property FilterBar As Boolean
    Public Property GroupByCaption As String
    Public ReadOnly Property Images As New List(Of Image)
    Public ReadOnly Property PreviewInfo As New PreviewInfo
    Public ReadOnly Property PrintInfo As New PrintInfo
    Public Property TabAction As TabActionEnum
    Public Property PropBag As String

    Public Sub New()
        AllowUserToAddRows = False
        AllowUserToDeleteRows = False
        Me.ReadOnly = True
        m_Splits.Add(New Split(Me))
    End Sub

    Public Shadows ReadOnly Property Columns As C1DataColumnCollection
        Get
            Return m_Columns
        End Get
    End Property

    Public ReadOnly Property Splits As List(Of Split)
        Get
            Return m_Splits
        End Get
    End Property

    ''' <summary>
    ''' Index of the current row, -1 without one. An index outside the rows is ignored.
    ''' </summary>
    Public Property Bookmark As Integer
        Get
            If CurrentCell Is Nothing Then Return -1
            Return CurrentCell.RowIndex
        End Get
        Set(ByVal value As Integer)
            If value < 0 OrElse value >= Rows.Count Then Exit Property
            For Each spalte As DataGridViewColumn In MyBase.Columns
                If spalte.Visible Then
                    CurrentCell = Rows(value).Cells(spalte.Index)
                    Exit Property
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' The row shown at height y, or -1.
    ''' </summary>
    Public Function RowContaining(ByVal y As Integer) As Integer
        For i As Integer = 0 To Rows.Count - 1
            Dim r As Rectangle = GetRowDisplayRectangle(i, True)
            If r.Height > 0 AndAlso y >= r.Top AndAlso y < r.Bottom Then Return i
        Next
        Return -1
    End Function

    Friend Function Spalte(ByVal name As String) As DataGridViewColumn
        Return MyBase.Columns(name)
    End Function

    ' Captions and hidden columns by name. The DataGridView makes its columns anew when the form
    ' shows a grid that was bound before, so they are applied again to each added column.
    Friend ReadOnly Titel As New Dictionary(Of String, String)
    Friend ReadOnly Verborgen As New HashSet(Of String)

    Protected Overrides Sub OnColumnAdded(ByVal e As DataGridViewColumnEventArgs)
        If Titel.ContainsKey(e.Column.Name) Then e.Column.HeaderText = Titel(e.Column.Name)
        If Verborgen.Contains(e.Column.Name) Then e.Column.Visible = False
        MyBase.OnColumnAdded(e)
    End Sub

End Class

Public Class C1DataColumnCollection
    Private ReadOnly m_Grid As C1TrueDBGrid

    Friend Sub New(ByVal grid As C1TrueDBGrid)
        m_Grid = grid
    End Sub

    Default Public ReadOnly Property Item(ByVal name As String) As C1DataColumn
        Get
            Return New C1DataColumn(m_Grid, name)
        End Get
    End Property
End Class

''' <summary>
''' A column of the bound data, by name.
''' </summary>
Public Class C1DataColumn
    Private ReadOnly m_Grid As C1TrueDBGrid
    Private ReadOnly m_Name As String

    Friend Sub New(ByVal grid As C1TrueDBGrid, ByVal name As String)
        m_Grid = grid
        m_Name = name
    End Sub

    ''' <summary>
    ''' The current row's value, Nothing without a current row.
    ''' </summary>
    Public ReadOnly Property Value As Object
        Get
            If m_Grid.CurrentRow Is Nothing Then Return Nothing
            Return m_Grid.CurrentRow.Cells(m_Name).Value
        End Get
    End Property

    Public Property Caption As String
        Get
            Return m_Grid.Spalte(m_Name).HeaderText
        End Get
        Set(ByVal value As String)
            m_Grid.Titel(m_Name) = value
            m_Grid.Spalte(m_Name).HeaderText = value
        End Set
    End Property
End Class

Public Class Split
    Private ReadOnly m_Grid As C1TrueDBGrid

    Friend Sub New(ByVal grid As C1TrueDBGrid)
        m_Grid = grid
    End Sub

    Public ReadOnly Property DisplayColumns(ByVal name As String) As C1DisplayColumn
        Get
            Return New C1DisplayColumn(m_Grid, name)
        End Get
    End Property
End Class

Public Class C1DisplayColumn
    Private ReadOnly m_Grid As C1TrueDBGrid
    Private ReadOnly m_Name As String

    Friend Sub New(ByVal grid As C1TrueDBGrid, ByVal name As String)
        m_Grid = grid
        m_Name = name
    End Sub

    Public Property Visible As Boolean
        Get
            Return m_Grid.Spalte(m_Name).Visible
        End Get
        Set(ByVal value As Boolean)
            If value Then m_Grid.Verborgen.Remove(m_Name) Else m_Grid.Verborgen.Add(m_Name)
            m_Grid.Spalte(m_Name).Visible = value
        End Set
    End Property
End Class

Public Class PreviewInfo
    Public Property Location As Point
    Public Property Size As Size
    Public Property ZoomFactor As Double
End Class

Public Class PrintInfo
    Public Property PageSettings As Printing.PageSettings
End Class

Public Enum TabActionEnum
    ColumnNavigation
End Enum
