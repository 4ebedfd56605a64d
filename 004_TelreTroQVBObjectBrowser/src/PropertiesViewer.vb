' Shows an object in a read-only property grid inside a modal dialog and lets the user walk down
' into property values and back up again. ShowMe stores the title, icon and object, then Setup and
' SetGrid fill the form before ShowDialog blocks. Details pushes the shown object and its label
' onto a stack and displays the selected property's value. Back pops that stack to restore the
' earlier object. UpdateButtons runs after each grid refresh and each selection change, so Details
' is enabled only on a property that holds a value and Back only while the stack is non-empty.
Imports System.Globalization
Imports TelreTro.QVB.ObjectBrowser.My.Resources

Public Class PropertiesViewer
    Public Sub New()
        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub
    ''' <summary>
    ''' A Nothing object raises ArgumentNullException before any field changes; the fields must be
    ''' set before Setup because SetGrid reads them.
    ''' </summary>
    <System.Security.SecurityCritical()> _
    Public Overloads Sub ShowMe(ByVal appTitle As String, _
                                ByVal appIcon As System.Drawing.Icon, _
                                ByVal propertyValue As Object)
        ' Check the arguments.
        If propertyValue Is Nothing Then Throw New ArgumentNullException("propertyValue")

        ' Initialize variables.
        Me.mAppTitle = appTitle
        Me.mAppIcon = appIcon
        Me.mCurrentObject = propertyValue
        ' The root level is labelled with the object's own ToString text; deeper levels use the
        ' grid item's label instead.
        Me.mCurrentParent = propertyValue.ToString

        Call Me.Setup()

        ' Show the form.
        Me.ShowDialog()
    End Sub

    Private Sub Setup()
        ' Set the icon.
        Me.Icon = Me.mAppIcon

        ' Initialize the grid.
        Call Me.SetGrid(Me.mCurrentParent)
    End Sub

    ''' <summary>
    ''' On any exception the error box is shown and the grid keeps its earlier object, yet the
    ''' Finally block still refreshes the buttons despite the Return.
    ''' </summary>
    Private Sub SetGrid(ByVal parentName As String)
        Try
            Me.lblParent.Text = parentName

            ' Set info in the Object box.
            Me.txtObject.Text = String.Format(CultureInfo.CurrentCulture, PropertiesObjectText, _
                                              Me.mCurrentObject.ToString(), vbCrLf, _
                                              Me.mCurrentObject.GetType().ToString)
            ' Depth is one-based: at the root the stack is empty and shows 1; after two Details
            ' clicks it shows 3.
            Me.lblStackCount.Text = CStr(Me.mObjectStack.Count + 1)

            ' Make property values read-only (toolbar isn't enough).
            Dim flags As Attribute() = _
                New Attribute() {New ComponentModel.ReadOnlyAttribute(True)}
            ' Adds a ReadOnlyAttribute to this instance's type description, which the property
            ' grid reads to block editing.
            ComponentModel.TypeDescriptor.AddAttributes(Me.mCurrentObject, flags)

            ' Set the object in the property grid.
            Me.ppgProperties.SelectedObject = Me.mCurrentObject

        Catch ex As Exception
            Call Support.SharedFunctions.ErrorBox(Me.mAppTitle, ex, _
                                  Reflection.MethodInfo.GetCurrentMethod())
            Return
        Finally
            Call Me.UpdateButtons()
        End Try
    End Sub

    Private Sub UpdateButtons()
        ' Enable or disable the buttons.
        Dim enableDetails As Boolean = False, enableBack As Boolean = False

        ' For example, a selected category row, or a property whose value is Nothing, leaves
        ' Details disabled.
        If Not Me.ppgProperties.SelectedGridItem Is Nothing AndAlso _
           Me.ppgProperties.SelectedGridItem.GridItemType = GridItemType.Property AndAlso _
           Not Me.ppgProperties.SelectedGridItem.Value Is Nothing Then
            enableDetails = True
        End If
        If Me.mObjectStack.Count > 0 Then enableBack = True

        Me.cmdDetails.Enabled = enableDetails
        Me.cmdBack.Enabled = enableBack
    End Sub

    Private Sub ppgProperties_SelectedGridItemChanged _
        (ByVal sender As Object, _
         ByVal e As System.Windows.Forms.SelectedGridItemChangedEventArgs) _
         Handles ppgProperties.SelectedGridItemChanged

        Call Me.UpdateButtons()
    End Sub
    Private Sub cmdDetails_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles cmdDetails.Click

        ' Pushes the current object with its label, then shows the selected property's value under
        ' that property's label.
        If Not Me.mCurrentObject Is Nothing Then
            ' Add the current object to the stack.
            Dim so As New StackItem
            so.MyObject = Me.mCurrentObject
            so.Name = Me.mCurrentParent
            Me.mObjectStack.Push(so)

            Me.mCurrentObject = Me.ppgProperties.SelectedGridItem.Value
            Me.mCurrentParent = Me.ppgProperties.SelectedGridItem.Label
            Call SetGrid(Me.mCurrentParent)
        Else
            Call Support.SharedFunctions.MessageBox2(Me.mAppTitle, _
                             SelectedPropertyDoesNotContainValue, _
                             MessageBoxButtons.OK, MessageBoxIcon.Information, "", "")
        End If
    End Sub

    Private Sub cmdBack_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles cmdBack.Click
        ' The Count check makes a Back click with an empty stack do nothing.
        If Me.mObjectStack.Count > 0 Then
            Dim so As StackItem = Me.mObjectStack.Pop()
            Me.mCurrentObject = so.MyObject
            Me.mCurrentParent = so.Name
            Call SetGrid(Me.mCurrentParent)
        End If
    End Sub

    Private Sub frmUIPropertiesViewer_FormClosing _
        (ByVal sender As Object, _
         ByVal e As System.Windows.Forms.FormClosingEventArgs) _
         Handles Me.FormClosing

        ' Drops the references the stack held to visited objects once the dialog closes.
        Me.mObjectStack.Clear()
    End Sub

    ''' <summary>
    ''' Pairs each visited object with its label so that Back can restore both.
    ''' </summary>
    Private Structure StackItem
        Friend MyObject As Object
        Friend Name As String
    End Structure

    Private mAppTitle As String
    Private mAppIcon As System.Drawing.Icon
    Private mCurrentObject As Object = Nothing
    Private mCurrentParent As String = None
    Private mObjectStack As New Stack(Of StackItem)
End Class
