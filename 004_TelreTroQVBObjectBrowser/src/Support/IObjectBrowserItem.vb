Imports System.Drawing

Namespace Support
''' <summary>Definition for an object or member that can be represented in the object browser.</summary>
''' <remarks>This interface is used to populate the object browser.</remarks>
Friend Interface IObjectBrowserItem
    ''' <summary>Gets the display name of the object browser item.</summary>
    ''' <returns>The display name of the object browser item.</returns>
    Function DisplayName() As String

    ''' <summary>Gets the details of the object browser item.</summary>
    ''' <returns>The details of the object browser item.</returns>
    Function DetailsText() As String

    ''' <summary>Gets the copy text associated with the object browser item.</summary>
    ''' <returns>A string that represents the text that should be copied to the use when 
    ''' the user requests a copy.</returns>
    ''' <remarks>Typically the display name and the copy text should be the same, but some 
    ''' implementations may choose to vary these texts.</remarks>
    Function CopyText() As String

    ''' <summary>Gets the string that represents the object browser item.</summary>
    ''' <returns>A string that represents the object browser item.</returns>
    ''' <remarks>Typically the display name and copy text should be the same, but the user 
    ''' interface is more likely to call this function to get the actual text of a well 
    ''' known property, event or method for use on the object browser's user interface.</remarks>
    Function ToString() As String

    ''' <summary>Gets a list of sub items associated with the current object browser item.</summary>
    ''' <returns>A list of sub items should be contained within the current item.</returns>
    ''' <remarks>The resulting list may be filtered versus a list of all item members, if 
    ''' the object has access to an attribute store to reduce the number of items to show.</remarks>
    Function SubItems() As SortedDictionary(Of String, IObjectBrowserItem)

    ''' <summary>Gets the font style in which the object browser item is displayed.</summary>
    ''' <returns>One of the <see cref="T:System.Drawing.FontStyle"/> values.</returns>
    Function FontStyle() As FontStyle

    ''' <summary>Gets the color of the text displayed by a label.</summary>
    ''' <returns>The color within which the text should be displayed.</returns>
    Function FontColor() As Color
End Interface
End Namespace
