' Stand-in for the MiniMapper library, which no registry serves: fills the program's DTO classes
' from the rows of a DataTable, by the column that each property's MapFrom names.
Imports System.Globalization
Imports System.Reflection

Namespace MiniMapper

    <AttributeUsage(AttributeTargets.Property)>
    Public Class MapFromAttribute
        Inherits Attribute

        Public ReadOnly Property Columna As String

        Public Sub New(columna As String)
            Me.Columna = columna
        End Sub
    End Class

    Public Module MiniMapper
        ''' <summary>
        ''' One T per row, in order. Each property with MapFrom takes its column's value converted
        ''' to the property's type; a DBNull leaves the property's default.
        ''' </summary>
        Public Function MapList(Of T As New)(tabla As DataTable) As List(Of T)
            Dim propiedades = GetType(T).GetProperties().
                Select(Function(p) (Propiedad:=p, Mapeo:=p.GetCustomAttribute(Of MapFromAttribute)())).
                Where(Function(p) p.Mapeo IsNot Nothing).ToList()
            Dim lista As New List(Of T)
            For Each fila As DataRow In tabla.Rows
                Dim item As New T()
                For Each p In propiedades
                    Dim valor = fila(p.Mapeo.Columna)
                    If Not IsDBNull(valor) Then
                        p.Propiedad.SetValue(item, Convert.ChangeType(valor, p.Propiedad.PropertyType, CultureInfo.InvariantCulture))
                    End If
                Next
                lista.Add(item)
            Next
            Return lista
        End Function
    End Module

End Namespace
