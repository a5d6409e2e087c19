' Stand-in for the Extreme Optimization matrix classes (outside library not served here); the work is done by MathNet.Numerics.
Namespace Extreme.Mathematics

    Public Class Matrix(Of T As {Structure, IEquatable(Of T), IFormattable})
        Friend ReadOnly M As Global.MathNet.Numerics.LinearAlgebra.Matrix(Of T)

        Friend Sub New(inner As Global.MathNet.Numerics.LinearAlgebra.Matrix(Of T))
            M = inner
        End Sub

        Default Public Property Item(row As Integer, column As Integer) As T
            Get
                Return M(row, column)
            End Get
            Set(value As T)
                M(row, column) = value
            End Set
        End Property

        Public ReadOnly Property RowCount As Integer
            Get
                Return M.RowCount
            End Get
        End Property

        Public ReadOnly Property ColumnCount As Integer
            Get
                Return M.ColumnCount
            End Get
        End Property

        Public Function Transpose() As Matrix(Of T)
            Return New Matrix(Of T)(M.Transpose())
        End Function

        ''' <summary>Inverse of a square matrix; a singular one throws MatrixSingularException.</summary>
        Public Function Invert() As Matrix(Of T)
            If M.RowCount <> M.ColumnCount OrElse M.Rank() < M.RowCount Then Throw New LinearAlgebra.MatrixSingularException()
            Return New Matrix(Of T)(M.Inverse())
        End Function

        Public Function ToArray() As T(,)
            Return M.ToArray()
        End Function
    End Class

    Public NotInheritable Class Matrix
        Private Sub New()
        End Sub

        Public Shared Function Create(Of T As {Structure, IEquatable(Of T), IFormattable})(values As T(,)) As Matrix(Of T)
            Return New Matrix(Of T)(Global.MathNet.Numerics.LinearAlgebra.Matrix(Of T).Build.DenseOfArray(values))
        End Function

        Public Shared Function Multiply(a As Matrix(Of Double), b As Matrix(Of Double)) As Matrix(Of Double)
            Return New Matrix(Of Double)(a.M * b.M)
        End Function
    End Class

End Namespace

Namespace Extreme.Mathematics.LinearAlgebra

    Public Class MatrixSingularException
        Inherits ArithmeticException

        Public Sub New()
            MyBase.New("The matrix is singular.")
        End Sub
    End Class

End Namespace
