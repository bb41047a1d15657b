Namespace [Shared]
    ''' <summary>
    ''' Provides a simple Calculator for double typed operands.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class DoubleCalculator
        Implements ICalculator(Of Double)

        ''' <summary>
        ''' Adds two arguments.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>The value of op1 + op2.</returns>		
        Public Function Add(ByRef op1 As Double, ByRef op2 As Double) As Double Implements ICalculator(Of Double).Add
            ' Double arithmetic never throws. Overflow gives PositiveInfinity or NegativeInfinity.
            ' Above 2^53 small additions are lost, so 1E+16 + 1 returns 1E+16.
            Return op1 + op2
        End Function

        ''' <summary>
        ''' Subtracts an argument by one.
        ''' </summary>
        ''' <param name="op">The argument.</param>
        ''' <returns>The value of op - 1.</returns>		
        Public Function Decrement(ByRef op As Double) As Double Implements ICalculator(Of Double).Decrement
            ' Near large magnitudes the result can equal op, because a double cannot represent
            ' every integer above 2^53.
            Return op - 1
        End Function

        ''' <summary>
        ''' Divides the first argument by the second one.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>The value of op1 / op2.</returns>		
        Public Function Divide(ByRef op1 As Double, ByRef op2 As Double) As Double Implements ICalculator(Of Double).Divide
            ' Division by zero does not throw. 1 / 0 is PositiveInfinity, -1 / 0 is
            ' NegativeInfinity, and 0 / 0 is NaN.
            Return op1 / op2
        End Function

        ''' <summary>
        ''' Tests if the first argument is greater than or equal to the second one.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>True when op1 is greater than or equal to op2. Otherwise it returns False.</returns>		
        Public Function GreaterEqual(ByRef op1 As Double, ByRef op2 As Double) As Boolean Implements ICalculator(Of Double).GreaterEqual
            ' Every comparison with NaN is False, so GreaterEqual and LessEqual can both be False
            ' for the same pair.
            Return op1 >= op2
        End Function

        ''' <summary>
        ''' Adds one to an argument.
        ''' </summary>
        ''' <param name="op">The argument.</param>
        ''' <returns>The value of op + 1.</returns>		
        Public Function Increment(ByRef op As Double) As Double Implements ICalculator(Of Double).Increment
            Return op + 1
        End Function

        ''' <summary>
        ''' Tests if the argument is negative.
        ''' </summary>
        ''' <param name="op">The argument.</param>
        ''' <returns>True when op is negative. Otherwise it returns False.</returns>		
        Public Function IsNegative(ByRef op As Double) As Boolean Implements ICalculator(Of Double).IsNegative
            ' NaN is neither negative, positive nor zero, so all three tests return False for it.
            Return op < 0
        End Function

        ''' <summary>
        ''' Tests if the argument is positive.
        ''' </summary>
        ''' <param name="op">The argument.</param>
        ''' <returns>True when op is positive. Otherwise it returns False.</returns>		
        Public Function IsPositive(ByRef op As Double) As Boolean Implements ICalculator(Of Double).IsPositive
            ' -0.0 is not positive. Together with IsZero it is treated as zero.
            Return op > 0
        End Function

        ''' <summary>
        ''' Tests if the argument is zero.
        ''' </summary>
        ''' <param name="op">The argument.</param>
        ''' <returns>True when op equals to zero. Otherwise it returns False.</returns>		
        Public Function IsZero(ByRef op As Double) As Boolean Implements ICalculator(Of Double).IsZero
            ' -0.0 = 0 is True. Values that only come close to zero through rounding, such as 0.1
            ' + 0.2 - 0.3, are not zero.
            Return op = 0
        End Function

        ''' <summary>
        ''' Tests if the first argument is less than or equal to the second one.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>True when op1 is less than or equal to op2. Otherwise it returns False.</returns>		
        Public Function LessEqual(ByRef op1 As Double, ByRef op2 As Double) As Boolean Implements ICalculator(Of Double).LessEqual
            Return op1 <= op2
        End Function

        ''' <summary>
        ''' Chooses the maximum of two arguments.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>The value of op1 if op1 is greater than or equal to op2. Otherwise it returns the value of op2.</returns>		
        Public Function Max(ByRef op1 As Double, ByRef op2 As Double) As Double Implements ICalculator(Of Double).Max
            ' If either argument is NaN, Math.Max returns NaN.
            Return Math.Max(op1, op2)
        End Function

        ''' <summary>
        ''' Chooses the minimum of two arguments.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>The value of op1 if op1 is less than or equal to op2. Otherwise it returns the value of op2.</returns>		
        Public Function Min(ByRef op1 As Double, ByRef op2 As Double) As Double Implements ICalculator(Of Double).Min
            ' If either argument is NaN, Math.Min returns NaN.
            Return Math.Min(op1, op2)
        End Function

        ''' <summary>
        ''' Multiplicates two arguments.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>The value of op1 * op2.</returns>		
        Public Function Multiplicate(ByRef op1 As Double, ByRef op2 As Double) As Double Implements ICalculator(Of Double).Multiplicate
            Return op1 * op2
        End Function

        ''' <summary>
        ''' Subtracts one argument from another.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>The value of op1 - op2.</returns>		
        Public Function Subtract(ByRef op1 As Double, ByRef op2 As Double) As Double Implements ICalculator(Of Double).Subtract
            Return op1 - op2
        End Function

        ''' <summary>
        ''' Get the absolute value of a double precision floating point number.  
        ''' </summary>
        ''' <param name="op1">The value.</param>        
        ''' <returns>Absolute value of op1.</returns>
        Public Function Abs(ByRef op1 As Double) As Double Implements ICalculator(Of Double).Abs
            ' Math.Abs on a double never throws. Abs of NegativeInfinity is PositiveInfinity.
            Return Math.Abs(op1)
        End Function
    End Class

    ''' <summary>
    ''' Provides a simple Calculator for integer typed operands.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class IntegerCalculator
        Implements ICalculator(Of Integer)

        ''' <summary>
        ''' Divides the first argument through the second one.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>The value of op1 \ op2.</returns>		
        Public Function Divide(ByRef op1 As Integer, ByRef op2 As Integer) As Integer Implements ICalculator(Of Integer).Divide
            ' Integer division truncates toward zero, so -7 \ 2 is -3. Division by zero throws
            ' DivideByZeroException, and Integer.MinValue \ -1 overflows.
            Return op1 \ op2
        End Function

        ''' <summary>
        ''' Multiplicates two arguments.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>The value of op1 * op2.</returns>		
        Public Function Multiplicate(ByRef op1 As Integer, ByRef op2 As Integer) As Integer Implements ICalculator(Of Integer).Multiplicate
            ' Under the default overflow checking of VB, a product outside the Integer range
            ' throws OverflowException, for example 65536 * 65536.
            Return op1 * op2
        End Function

        ''' <summary>
        ''' Subtracts one argument from another.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>The value of op1 - op2.</returns>		
        Public Function Subtract(ByRef op1 As Integer, ByRef op2 As Integer) As Integer Implements ICalculator(Of Integer).Subtract
            ' Under VB's default overflow checking, Integer.MinValue - 1 throws OverflowException
            ' rather than wrapping.
            Return op1 - op2
        End Function

        ''' <summary>
        ''' Adds two arguments.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>The value of op1 + op2.</returns>		
        Public Function Add(ByRef op1 As Integer, ByRef op2 As Integer) As Integer Implements ICalculator(Of Integer).Add
            ' Under VB's default overflow checking, Integer.MaxValue + 1 throws OverflowException.
            Return op1 + op2
        End Function

        ''' <summary>
        ''' Subtracts an argument by one.
        ''' </summary>
        ''' <param name="op">The argument.</param>
        ''' <returns>The value of op - 1.</returns>		
        Public Function Decrement(ByRef op As Integer) As Integer Implements ICalculator(Of Integer).Decrement
            ' The ByRef parameter is only read. op keeps its value, and the decremented value is
            ' only returned.
            Return op - 1
        End Function

        ''' <summary>
        ''' Adds one to an argument.
        ''' </summary>
        ''' <param name="op">The argument.</param>
        ''' <returns>The value of op + 1.</returns>		
        Public Function Increment(ByRef op As Integer) As Integer Implements ICalculator(Of Integer).Increment
            ' Under VB's default overflow checking, this throws for Integer.MaxValue.
            Return op + 1
        End Function

        ''' <summary>
        ''' Chooses the maximum of two arguments.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>The value of op1 if op1 is greater than or equal to op2. Otherwise it returns the value of op2.</returns>		
        Public Function Max(ByRef op1 As Integer, ByRef op2 As Integer) As Integer Implements ICalculator(Of Integer).Max
            ' Equal arguments return that same value, so the order of op1 and op2 does not matter.
            Return Math.Max(op1, op2)
        End Function

        ''' <summary>
        ''' Chooses the minimum of two arguments.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>The value of op1 if op1 is less than or equal to op2. Otherwise it returns the value of op2.</returns>		
        Public Function Min(ByRef op1 As Integer, ByRef op2 As Integer) As Integer Implements ICalculator(Of Integer).Min
            Return Math.Min(op1, op2)
        End Function

        ''' <summary>
        ''' Tests if the first argument is greater than or equal to the second one.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>True when op1 is greater than or equal to op2. Otherwise it returns False.</returns>		
        Public Function GreaterEqual(ByRef op1 As Integer, ByRef op2 As Integer) As Boolean Implements ICalculator(Of Integer).GreaterEqual
            ' GreaterEqual and LessEqual are both True only when op1 = op2.
            Return op1 >= op2
        End Function

        ''' <summary>
        ''' Tests if the first argument is less than or equal to the second one.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>True when op1 is less than or equal to op2. Otherwise it returns False.</returns>		
        Public Function LessEqual(ByRef op1 As Integer, ByRef op2 As Integer) As Boolean Implements ICalculator(Of Integer).LessEqual
            Return op1 <= op2
        End Function

        ''' <summary>
        ''' Tests if the argument is negative.
        ''' </summary>
        ''' <param name="op">The argument.</param>
        ''' <returns>True when op is negative. Otherwise it returns False.</returns>		
        Public Function IsNegative(ByRef op As Integer) As Boolean Implements ICalculator(Of Integer).IsNegative
            ' Zero is neither negative nor positive.
            Return op < 0
        End Function

        ''' <summary>
        ''' Tests if the argument is positive.
        ''' </summary>
        ''' <param name="op">The argument.</param>
        ''' <returns>True when op is positive. Otherwise it returns False.</returns>		
        Public Function IsPositive(ByRef op As Integer) As Boolean Implements ICalculator(Of Integer).IsPositive
            Return op > 0
        End Function

        ''' <summary>
        ''' Tests if the argument is zero.
        ''' </summary>
        ''' <param name="op">The argument.</param>
        ''' <returns>True when op equals to zero. Otherwise it returns False.</returns>		
        Public Function IsZero(ByRef op As Integer) As Boolean Implements ICalculator(Of Integer).IsZero
            Return op = 0
        End Function

        ''' <summary>
        ''' Get the absolute value of a 32-bit signed integer.  
        ''' </summary>
        ''' <param name="op1">The value.</param>        
        ''' <returns>Absolute value of op1.</returns>
        Public Function Abs(ByRef op1 As Integer) As Integer Implements ICalculator(Of Integer).Abs
            ' Math.Abs(Integer.MinValue) throws OverflowException because +2147483648 does not fit
            ' in an Integer.
            Return Math.Abs(op1)
        End Function
    End Class

    ''' <summary>
    ''' Provides a simple Calculator for long typed operands.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class LongCalculator
        Implements ICalculator(Of Long)

        ''' <summary>
        ''' Divides the first argument through the second one.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>The value of op1 \ op2.</returns>		
        Public Function Divide(ByRef op1 As Long, ByRef op2 As Long) As Long Implements ICalculator(Of Long).Divide
            ' This truncates toward zero like the Integer version. A zero divisor throws
            ' DivideByZeroException, and Long.MinValue \ -1 overflows.
            Return op1 \ op2
        End Function

        ''' <summary>
        ''' Multiplicates two arguments.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>The value of op1 * op2.</returns>		
        Public Function Multiplicate(ByRef op1 As Long, ByRef op2 As Long) As Long Implements ICalculator(Of Long).Multiplicate
            ' Under VB's default overflow checking, a product beyond the Long range throws
            ' OverflowException instead of wrapping.
            Return op1 * op2
        End Function

        ''' <summary>
        ''' Subtracts one argument from another.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>The value of op1 - op2.</returns>		
        Public Function Subtract(ByRef op1 As Long, ByRef op2 As Long) As Long Implements ICalculator(Of Long).Subtract
            Return op1 - op2
        End Function

        ''' <summary>
        ''' Adds two arguments.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>The value of op1 + op2.</returns>		
        Public Function Add(ByRef op1 As Long, ByRef op2 As Long) As Long Implements ICalculator(Of Long).Add
            ' Under VB's default overflow checking, Long.MaxValue + 1 throws OverflowException.
            Return op1 + op2
        End Function

        ''' <summary>
        ''' Subtracts an argument by one.
        ''' </summary>
        ''' <param name="op">The argument.</param>
        ''' <returns>The value of op - 1.</returns>		
        Public Function Decrement(ByRef op As Long) As Long Implements ICalculator(Of Long).Decrement
            ' op is passed ByRef only because the interface signature requires it. The method does
            ' not modify it.
            Return op - 1
        End Function

        ''' <summary>
        ''' Adds one to an argument.
        ''' </summary>
        ''' <param name="op">The argument.</param>
        ''' <returns>The value of op + 1.</returns>		
        Public Function Increment(ByRef op As Long) As Long Implements ICalculator(Of Long).Increment
            Return op + 1
        End Function

        ''' <summary>
        ''' Chooses the maximum of two arguments.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>The value of op1 if op1 is greater than or equal to op2. Otherwise it returns the value of op2.</returns>		
        Public Function Max(ByRef op1 As Long, ByRef op2 As Long) As Long Implements ICalculator(Of Long).Max
            Return Math.Max(op1, op2)
        End Function

        ''' <summary>
        ''' Chooses the minimum of two arguments.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>The value of op1 if op1 is less than or equal to op2. Otherwise it returns the value of op2.</returns>		
        Public Function Min(ByRef op1 As Long, ByRef op2 As Long) As Long Implements ICalculator(Of Long).Min
            Return Math.Min(op1, op2)
        End Function

        ''' <summary>
        ''' Tests if the first argument is greater than or equal to the second one.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>True when op1 is greater than or equal to op2. Otherwise it returns False.</returns>		
        Public Function GreaterEqual(ByRef op1 As Long, ByRef op2 As Long) As Boolean Implements ICalculator(Of Long).GreaterEqual
            Return op1 >= op2
        End Function

        ''' <summary>
        ''' Tests if the first argument is less than or equal to the second one.
        ''' </summary>
        ''' <param name="op1">The first argument.</param>
        ''' <param name="op2">The second argument.</param>
        ''' <returns>True when op1 is less than or equal to op2. Otherwise it returns False.</returns>		
        Public Function LessEqual(ByRef op1 As Long, ByRef op2 As Long) As Boolean Implements ICalculator(Of Long).LessEqual
            Return op1 <= op2
        End Function

        ''' <summary>
        ''' Tests if the argument is negative.
        ''' </summary>
        ''' <param name="op">The argument.</param>
        ''' <returns>True when op is negative. Otherwise it returns False.</returns>		
        Public Function IsNegative(ByRef op As Long) As Boolean Implements ICalculator(Of Long).IsNegative
            Return op < 0
        End Function

        ''' <summary>
        ''' Tests if the argument is positive.
        ''' </summary>
        ''' <param name="op">The argument.</param>
        ''' <returns>True when op is positive. Otherwise it returns False.</returns>		
        Public Function IsPositive(ByRef op As Long) As Boolean Implements ICalculator(Of Long).IsPositive
            Return op > 0
        End Function

        ''' <summary>
        ''' Tests if the argument is zero.
        ''' </summary>
        ''' <param name="op">The argument.</param>
        ''' <returns>True when op equals to zero. Otherwise it returns False.</returns>		
        Public Function IsZero(ByRef op As Long) As Boolean Implements ICalculator(Of Long).IsZero
            Return op = 0
        End Function

        ''' <summary>
        ''' Get the absolute value of a 64-bit signed integer.  
        ''' </summary>
        ''' <param name="op1">The value.</param>        
        ''' <returns>Absolute value of op1.</returns>
        Public Function Abs(ByRef op1 As Long) As Long Implements ICalculator(Of Long).Abs
            ' Math.Abs(Long.MinValue) throws OverflowException, since its positive counterpart is
            ' one beyond Long.MaxValue.
            Return Math.Abs(op1)
        End Function
    End Class
End Namespace
