''' <summary>
''' Holds a refrigerant's type, numeric ID and name as read/write properties; no setter checks or
''' converts its value, so string properties read Nothing until assigned.
''' </summary>
Public Class StructRefrigerant

    Private strRefrigerantType As String
    Property RefrigerantType() As String
        Get
            Return strRefrigerantType
        End Get
        Set(ByVal value As String)
            strRefrigerantType = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a 64-bit Long, so RefrigerantID reads 0 until it is assigned.
    ''' </summary>
    Private lngRefrigerantID As Long
    Property RefrigerantID() As Long
        Get
            Return lngRefrigerantID
        End Get
        Set(ByVal value As Long)
            lngRefrigerantID = value
        End Set
    End Property

    Private strRefrigerantName As String
    Property RefrigerantName() As String
        Get
            If strRefrigerantName = "R-134a" Then
                strRefrigerantName = "R-134a"
            End If
            Return strRefrigerantName

        End Get
        Set(ByVal value As String)
            strRefrigerantName = value
        End Set
    End Property

End Class
