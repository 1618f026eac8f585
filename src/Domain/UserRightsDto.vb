Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>A user's rights on a screen: add new records, edit and delete (cancel) saved ones.</summary>
    Public Class UserRightsDto
        Public Property Add As Boolean
        Public Property Edit As Boolean
        Public Property Delete As Boolean
    End Class

End Namespace
