' Describes one generic type parameter for display in the object browser. The Type-taking
' constructor reads the parameter's variance and constraints through reflection once and stores
' them in the properties. GenericParameterText then formats those stored values: the short form
' shows only the name, and the long form adds a variance keyword and a constraint clause.
Imports System.Reflection
Imports TelreTro.QVB.ObjectBrowser.Support

Friend Class GenericParameterItem
    Friend Property GenericParameterType() As Type = Nothing
    Friend Property Name() As String = ""
    Friend Property Variance() As GenericParameterAttributes = GenericParameterAttributes.None
    Friend Property Constraints() As New List(Of String)
    ''' <summary>
    ''' Placeholder item with no reflected type, so GenericParameterType stays Nothing and the Get
    ''' procs must not be run on it, because both read that property.
    ''' </summary>
    Friend Sub New()
        Name = My.Resources.GenericType
    End Sub
    Friend Sub New(ByVal value As Type)
        MyBase.New()
        ' Must be assigned before GetVariance and GetConstraints run, since both read it.
        GenericParameterType = value
        Name = value.Name
        Variance = GetVariance()
        Constraints = GetConstraints()
    End Sub
    Friend Function GenericParameterText(ByVal isLongForm As Boolean) As String
        Dim varianceText As String = ""
        Dim constraintText As String = ""
        If isLongForm Then
            ' Determine Variance
            If Variance = GenericParameterAttributes.Covariant Then
                varianceText = My.Resources.VarianceOut
            ElseIf Variance = GenericParameterAttributes.Contravariant Then
                varianceText = My.Resources.VarianceIn
            End If
        End If
        ' Constraints only appear in the long form. In the short form varianceText and
        ' constraintText stay empty, so the final format shows just the name.
        If isLongForm AndAlso Constraints.Count > 0 Then
            For Each c As String In Constraints
                constraintText += c & My.Resources.CommaSpace
            Next
            constraintText = FixEnd(constraintText, My.Resources.CommaSpace)
            ' The clause wording depends on the count. For example, a lone Class constraint uses
            ' GenericConstraint1, while New plus Class uses GenericConstraint2.
            If Constraints.Count <= 1 Then
                constraintText = String.Format(Globalization.CultureInfo.CurrentCulture, My.Resources.GenericConstraint1, constraintText)
            Else
                constraintText = String.Format(Globalization.CultureInfo.CurrentCulture, My.Resources.GenericConstraint2, constraintText)
            End If
        End If
        Return String.Format(Globalization.CultureInfo.CurrentCulture, My.Resources.GenericParameter, varianceText, Name, constraintText)
    End Function

#Region "Get procs"
    Private Function GetVariance() As GenericParameterAttributes
        ' Masking keeps only the variance bits. Covariant is tested first, so the result is a
        ' single value that GenericParameterText can compare with plain equality.
        Dim result As GenericParameterAttributes = GenericParameterType.GenericParameterAttributes And GenericParameterAttributes.VarianceMask
        If (result And GenericParameterAttributes.Covariant) = GenericParameterAttributes.Covariant Then
            Variance = GenericParameterAttributes.Covariant
        ElseIf (result And GenericParameterAttributes.Contravariant) = GenericParameterAttributes.Contravariant Then
            Variance = GenericParameterAttributes.Contravariant
        Else
            Variance = GenericParameterAttributes.None
        End If
        Return Variance
    End Function
    Private Function GetConstraints() As List(Of String)
        Dim result As New List(Of String)
        ' The special-constraint bits are checked in a fixed order of New, Class, then Structure,
        ' so the joined text always lists them in that sequence.
        Dim specialConstraint As GenericParameterAttributes = GenericParameterType.GenericParameterAttributes And GenericParameterAttributes.SpecialConstraintMask
        ' Add all of the special constraints first (according to syntax at http://msdn2.microsoft.com/en-us/library/d5x73970.aspx)
        If (specialConstraint And GenericParameterAttributes.DefaultConstructorConstraint) = GenericParameterAttributes.DefaultConstructorConstraint Then
            result.Add(My.Resources.NewText)
        End If
        If (specialConstraint And GenericParameterAttributes.ReferenceTypeConstraint) = GenericParameterAttributes.ReferenceTypeConstraint Then
            result.Add(My.Resources.ClassText)
        End If
        If (specialConstraint And GenericParameterAttributes.NotNullableValueTypeConstraint) = GenericParameterAttributes.NotNullableValueTypeConstraint Then
            result.Add(My.Resources.StructureText)
        End If
        ' If there are any normal constraints, put them into Constraints list
        Dim genericConstraints() As Type = GenericParameterType.GetGenericParameterConstraints
        ' Type constraints are appended after the special ones, so a parameter with New and one
        ' type constraint yields the New text followed by that type's name.
        For Each gt As Type In genericConstraints
            Dim constraintText As String = GetBaseDataType(gt, True)
            result.Add(constraintText)
        Next
        Return result
    End Function
#End Region
End Class
