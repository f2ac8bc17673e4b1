Imports System.Reflection

''' <summary>
''' Compares two objects by the named property, ascending unless the direction is DESC.
''' </summary>
Public Class ObjectComparer(Of T)
    Implements IComparer(Of T)

    Private ReadOnly m_Property As PropertyInfo
    Private ReadOnly m_Descending As Boolean

    Public Sub New(propertyName As String, direction As String)
        m_Property = GetType(T).GetProperty(propertyName, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
        m_Descending = String.Equals(direction, "DESC", StringComparison.OrdinalIgnoreCase)
    End Sub

    Public Function Compare(x As T, y As T) As Integer Implements IComparer(Of T).Compare
        Dim result As Integer = Comparer.Default.Compare(m_Property.GetValue(x), m_Property.GetValue(y))
        Return If(m_Descending, -result, result)
    End Function
End Class
