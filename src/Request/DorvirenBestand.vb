Imports System.Drawing

Namespace Request
''' <summary>
''' One claim file, sent or to send, or one return of a claim, as the lists of the window show it.
''' The lists read the properties through bindings and are refreshed by the caller after a change.
''' </summary>
Public Class DorvirenBestand

    Public Property Declaratie_BodyTekst As String
    Public Property Declaratie_ConversatieId As String
    Public Property Declaratie_CreationTime As Date
    Public Property Declaratie_FileName As String
    ''' <summary>
    ''' "Normal" or "Italic", the font style of the row.
    ''' </summary>
    Public Property Declaratie_FontStyle As String
    Public Property Declaratie_FontStyle_Bold As FontStyle
    Public Property Declaratie_FontStyle_Foreground As String
    Public Property Declaratie_ID_Dorviren_As_String As String
    Public Property Declaratie_ID_MeldaVik_As_Long As Long
    Public Property Declaratie_ID_MeldaVik_As_String As String
    Public Property Declaratie_IsSelected As Boolean
    Public Property Declaratie_Status_As_String As String
    Public Property SizeLargeImageSource As String

    ''' <summary>
    ''' The Dorviren id, under the name that the lists, the searches for return files and the
    ''' clipboard read. It is the same value as Declaratie_ID_Dorviren_As_String.
    ''' </summary>
    Public ReadOnly Property Declaratie_ID_As_String As String
        Get
            Return Declaratie_ID_Dorviren_As_String
        End Get
    End Property

    ''' <summary>
    ''' The claim itself, for code that reaches it through a list's selection.
    ''' </summary>
    Public ReadOnly Property Tag As DorvirenBestand
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Column widths in pixels, set on every item of a list by DorvirenBestanden.ListItems_SetColumnWidth.
    ''' </summary>
    Public Property Width_Declaratie_ID_Bold As Single
    Public Property Width_Declaratie_ID_Regular As Single
    Public Property Width_Declaratie_ID_MeldaVik As Single
    Public Property Width_Declaratie_Status_Bold As Single
    Public Property Width_Declaratie_Status_Regular As Single

    ''' <summary>
    ''' The keys and directions by which DorvirenBestanden.ListItems_Sorteren sorts a list.
    ''' </summary>
    Public Class BestandComparer

        Public Enum SortType
            Ascendens
            Descendens
        End Enum

        Public Enum CompareType
            Declaratie_Status_As_String
            Declaratie_ID_MeldaVik_As_Long
            Declaratie_ID_MeldaVik_As_String
        End Enum
    End Class

End Class
End Namespace
