Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>
    ''' One item line of a sterilizer run: the item batch and the quantity put into the run.
    ''' </summary>
    Public Class CSSDstartEndProcessDtoDetails
        Public Property serialDtl As Integer
        Public Property Item As String
        Public Property Batch As String
        Public Property Quantity As Integer
    End Class
End Namespace
