''' <summary>
''' Stand-in for the outside performance library PerfdllNet, which can't be had here. The library
''' only creates one (clsCommonUtility.objPerfDll), so it holds nothing but its constructor.
''' </summary>
Public Class clsPerfdll

    Public Sub New()
    End Sub

End Class
