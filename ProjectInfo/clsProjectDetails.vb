''' <summary>
''' The details of the open project, shared through clsCommonUtility.ObjProjectInfo.
''' </summary>
Public Class clsProjectDetails

End Class
