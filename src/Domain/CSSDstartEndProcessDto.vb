Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>
    ''' Header of a sterilizer run: the machine, slot and operator, the run's readings and its item
    ''' lines. An expiry date or real start time left as Nothing is stored as NULL.
    ''' </summary>
    Public Class CSSDstartEndProcessDto
        Public Property serialHdr As Integer
        Public Property StartTime As DateTime
        Public Property EndTime As DateTime
        Public Property ProcessedBy As String
        Public Property MachineCode As String
        Public Property User As String
        Public Property sterilizationbatch As String
        Public Property expirydate As Date?
        Public Property RealStartTime As DateTime?
        Public Property AppointMentNo As String
        Public Property pressure As String
        Public Property prevaccum As Decimal
        Public Property lastvaccum As Decimal
        Public Property Strtemp As Decimal
        Public Property exuast As Decimal
        Public Property Strtime As Decimal
        Public Property humidity As Decimal
        Public Property ItemList As List(Of CSSDstartEndProcessDtoDetails)
    End Class
End Namespace
