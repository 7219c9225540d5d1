' Replaces a database null, whether Nothing or DBNull, with a default value chosen by a System
' type name, and tests whether a value fits such a type. The overloads that take a Type or a
' DBDataTypes value only turn that argument into a full type name such as "System.Int32". They
' then share ConvertDBNothing or the string form of DoesValueMatchType. Failures inside CDBNull
' and ConvertDBNothing are rethrown as StandardException, carrying the class name, the label
' "ConvertDBType" and the original exception.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Namespace PriteLix.Support
Public Class DBConvertNulls
#Region "Declarations"
    ''' <summary>
    ''' Class name passed to every StandardException raised here.
    ''' </summary>
    Private Const pvcClassName As String = "DBConvertNulls"
#End Region
#Region "Enumerations"
    ''' <summary>
    ''' Values start at 1, and each maps to the System type name of the same name in CDBNull and
    ''' DoesValueMatchType. The names after UInt64 are other names for those values; Object maps
    ''' to no type.
    ''' </summary>
    Public Enum DBDataTypes As Integer
        [Boolean] = 1
        [Byte] = 2
        [Char] = 3
        DateTime = 4
        [Decimal] = 5
        [Double] = 6
        Int16 = 7
        Int32 = 8
        Int64 = 9
        [SByte] = 10
        [Single] = 11
        [String] = 12
        TimeSpan = 13
        UInt16 = 14
        UInt32 = 15
        UInt64 = 16
        ' Other names the callers use for the same types.
        DBBoolean = [Boolean]
        Binary = [Byte]
        DBInteger = Int32
        DBInt = Int32
        Int = Int32
        IntNull = Int32
        Number = Int32
        DBString = [String]
        DBNullString = [String]
        DbEmptyString = [String]
        DBDataItem = [String]
        NVarChar = [String]
        StringType = [String]
        Text = [String]
        ' No type: a null stays Nothing.
        [Object] = 0
    End Enum
#End Region

    ''' <summary>
    ''' Private, so the class is used only through its Shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Picks the default by exact type name. Numeric names return a boxed Integer 0 rather than a
    ''' value of the named type, and Char returns an empty String. DateTime returns the current
    ''' time, so two calls differ, and TimeSpan returns a zero span. A name that is not listed, or
    ''' Nothing, falls out of the Select and yields Nothing.
    ''' </summary>
    Private Shared Function ConvertDBNothing(ByVal Type As String) As Object
        Try
            Select Case Type
                Case "System.Boolean"
                    Return False
                Case "System.Byte"
                    Return 0
                Case "System.Char"
                    Return ""

                Case "System.DateTime"
                    Return Now()
                Case "System.Decimal"
                    Return 0
                Case "System.Double"
                    Return 0
                Case "System.Int16"
                    Return 0
                Case "System.Int32"
                    Return 0
                Case "System.Int64"
                    Return 0
                Case "System.SByte"
                    Return 0
                Case "System.Single"
                    Return 0
                Case "System.String"
                    Return ""
                Case "System.TimeSpan"
                    Return New TimeSpan
                Case "System.UInt16"
                    Return 0
                Case "System.UInt32"
                    Return 0
                Case "System.UInt64"
                    Return 0
            End Select
        Catch ex As Exception
            Throw New StandardException(pvcClassName, _
                           "ConvertDBType", _
                           ex.Message, _
                           ex)
        End Try
    End Function
#Region "Supporting Methods"
    Public Shared Function CDBNull(ByVal Value As Object, ByVal Type As String) As Object
        Try
            ' DBNull is recognised by its runtime type name. Any other value comes back unchanged
            ' and is not converted to Type, so CDBNull(5, "System.String") returns the Integer 5
            ' while CDBNull(DBNull.Value, "System.Int32") returns 0.
            If Value Is Nothing Then
                Return ConvertDBNothing(Type)
            ElseIf Value.GetType().ToString = "System.DBNull" Then
                Return ConvertDBNothing(Type)
            Else
                Return Value
            End If
        Catch ex As Exception
            Throw New StandardException(pvcClassName, _
                               "ConvertDBType", _
                               ex.Message, _
                               ex)
        End Try
    End Function
    
    Public Shared Function CDBNull(ByVal Value As Object, ByVal Type As Type) As Object
        Try
            If Value Is Nothing Then
                ' Type.ToString gives the full name, such as "System.Int32", which is the form
                ' ConvertDBNothing tests.
                Return ConvertDBNothing(Type.ToString)
            ElseIf Value.GetType().ToString = "System.DBNull" Then
                Return ConvertDBNothing(Type.ToString)
            Else
                Return Value
            End If
        Catch ex As Exception
            Throw New StandardException(pvcClassName, _
                               "ConvertDBType", _
                               ex.Message, _
                               ex)
        End Try
    End Function

    Public Shared Function DoesValueMatchType(ByVal Value As Object, ByVal Type As Type) As Boolean
        ' Uses the full name from Type.ToString, so only the System types listed in the string
        ' overload can match.
        Return DoesValueMatchType(Value, Type.ToString)
    End Function

    Public Shared Function DoesValueMatchType(ByVal Value As Object, ByVal Type As DBDataTypes) As Boolean
        Dim str As String
        ' Aliases share the underlying numbers, so DBDataTypes.Text lands on the String case.
        ' Object (0) matches no case, str stays Nothing and the string overload then returns
        ' False.
        Select Case Type
            Case DBDataTypes.Boolean
                str = "System.Boolean"
            Case DBDataTypes.Byte
                str = "System.Byte"
            Case DBDataTypes.Char
                str = "System.Char"
            Case DBDataTypes.DateTime
                str = "System.DateTime"
            Case DBDataTypes.Decimal
                str = "System.Decimal"
            Case DBDataTypes.Double
                str = "System.Double"
            Case DBDataTypes.Int16
                str = "System.Int16"
            Case DBDataTypes.Int32
                str = "System.Int32"
            Case DBDataTypes.Int64
                str = "System.Int64"
            Case DBDataTypes.SByte
                str = "System.SByte"
            Case DBDataTypes.Single
                str = "System.Single"
            Case DBDataTypes.String
                str = "System.String"
            Case DBDataTypes.TimeSpan
                str = "System.TimeSpan"
            Case DBDataTypes.UInt16
                str = "System.UInt16"
            Case DBDataTypes.UInt32
                str = "System.UInt32"
            Case DBDataTypes.UInt64
                str = "System.UInt64"
        End Select

        Return DoesValueMatchType(Value, str)
    End Function

    Public Shared Function DoesValueMatchType(ByVal Value As Object, ByVal Type As String) As Boolean
        ' A name that matches no case leaves the function returning its default False.
        Select Case Type
            Case "System.Boolean"
                ' Boolean, Byte, SByte and TimeSpan need the exact runtime type, so the Integer 1
                ' fails System.Byte. These cases call Value.GetType, so Value must not be Nothing.
                If Value.GetType().ToString = "System.Boolean" Then
                    Return True
                Else
                    Return False
                End If
            Case "System.Byte"
                If Value.GetType().ToString = "System.Byte" Then
                    Return True
                Else
                    Return False
                End If
            Case "System.DateTime"
                ' IsDate also accepts a string that parses as a date, not only DateTime values.
                Return IsDate(Value)
            Case "System.SByte"
                If Value.GetType().ToString = "System.SByte" Then
                    Return True
                Else
                    Return False
                End If
            Case "System.String", "System.Char"
                ' A value of any type counts as a String or Char.
                Return True
            Case "System.TimeSpan"
                If Value.GetType().ToString = "System.TimeSpan" Then
                    Return True
                Else
                    Return False
                End If
            Case "System.UInt16", "System.UInt32", "System.UInt64", "System.Int16", "System.Int32", "System.Int64", "System.Single" _
                , "System.Decimal", "System.Double"
                ' IsNumeric only checks that the value reads as a number, not its width or sign,
                ' so 70000 passes System.Int16 and the string "-5" passes System.UInt16.
                Return IsNumeric(Value)
        End Select
    End Function

    Public Shared Function CDBNull(ByVal Value As Object, ByVal Type As DBDataTypes) As Object
        Dim str As String
        Try
            ' Same mapping as DoesValueMatchType; for Object no case sets str.
            Select Case Type
                Case DBDataTypes.Boolean
                    str = "System.Boolean"
                Case DBDataTypes.Byte
                    str = "System.Byte"
                Case DBDataTypes.Char
                    str = "System.Char"
                Case DBDataTypes.DateTime
                    str = "System.DateTime"
                Case DBDataTypes.Decimal
                    str = "System.Decimal"
                Case DBDataTypes.Double
                    str = "System.Double"
                Case DBDataTypes.Int16
                    str = "System.Int16"
                Case DBDataTypes.Int32
                    str = "System.Int32"
                Case DBDataTypes.Int64
                    str = "System.Int64"
                Case DBDataTypes.SByte
                    str = "System.SByte"
                Case DBDataTypes.Single
                    str = "System.Single"
                Case DBDataTypes.String
                    str = "System.String"
                Case DBDataTypes.TimeSpan
                    str = "System.TimeSpan"
                Case DBDataTypes.UInt16
                    str = "System.UInt16"
                Case DBDataTypes.UInt32
                    str = "System.UInt32"
                Case DBDataTypes.UInt64
                    str = "System.UInt64"
            End Select
            ' Nothing and DBNull are tested in one condition, and OrElse keeps GetType from being
            ' called on Nothing.
            If Value Is Nothing OrElse Value.GetType().ToString = "System.DBNull" Then
                Return ConvertDBNothing(str)
            Else
                Return Value
            End If
        Catch ex As Exception
            Throw New StandardException(pvcClassName, _
                               "ConvertDBType", _
                               ex.Message, _
                               ex)
        End Try
    End Function
#End Region
End Class
End Namespace
