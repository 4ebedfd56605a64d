' Holds an integer X,Y pair with value equality. Equals compares both coordinates, the = and <>
' operators delegate to it, and the hash combines both coordinates so that equal points hash
' alike. NativeMethods passes it ByRef to the native cursor and scroll-position calls.
Imports TelreTro.QVB.Common.CommonTypes
Imports TelreTro.QVB.Common.FileManager
Imports TelreTro.QVB.Common.Security
Imports System.Runtime.CompilerServices

' simple struct to store a x,y point (myPoint.X = 4 etc.)
Public Structure PointStructure

  Public Property X As Integer
  Public Property Y As Integer


  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    'Override Object.Equals
    Dim outValue As PointStructure
    If obj IsNot Nothing Then
      ' Anything that is not a PointStructure is unequal, even if it has X and Y members of its
      ' own.
      If TypeOf (obj) Is PointStructure Then
        outValue = CType(obj, PointStructure)
        If outValue.X = X AndAlso outValue.Y = Y Then
          Return True
        Else
          Return False
        End If
      Else
        Return False
      End If
    Else
      Return False
    End If
  End Function

  Public Shared Operator =(ByVal value1 As PointStructure, ByVal value2 As PointStructure) As Boolean
    Return value1.Equals(value2)
  End Operator

  Public Shared Operator <>(ByVal value1 As PointStructure, ByVal value2 As PointStructure) As Boolean
    Return Not value1.Equals(value2)
  End Operator

  ''' <summary>
  ''' Because XOR is symmetric, swapped points share a hash: (3,5) and (5,3) both give 3 Xor 5 = 6,
  ''' and every (n,n) gives 0.
  ''' </summary>
  Public Overrides Function GetHashCode() As Integer
    'Override Object.GetHashCode
    Return X.GetHashCode Xor Y.GetHashCode
  End Function

End Structure

'--------------------------------------------------------------------------------
'--------------------------------------------------------------------------------
