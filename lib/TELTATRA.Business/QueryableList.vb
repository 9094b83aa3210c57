Imports System.Linq.Expressions

Namespace TELTATRA.Business
    ''' A query's rows read into a list, so that an IQueryable result travels over SOAP as a collection.
    Public Class QueryableList(Of T)
        Inherits List(Of T)
        Implements IQueryable(Of T)

        ReadOnly Property ElementType As Type Implements IQueryable.ElementType
            Get
                Return GetType(T)
            End Get
        End Property

        ReadOnly Property Expression As Expression Implements IQueryable.Expression
            Get
                Return Query().Expression
            End Get
        End Property

        ReadOnly Property Provider As IQueryProvider Implements IQueryable.Provider
            Get
                Return Query().Provider
            End Get
        End Property

        Private Function Query() As IQueryable(Of T)
            Return New EnumerableQuery(Of T)(ToArray())
        End Function
    End Class
End Namespace
