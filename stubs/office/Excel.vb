''' <summary>
''' Stand-in for Microsoft Excel's automation object (ProgId Excel.Application), which cannot be
''' had here: Workbooks.Open with the open password, and Quit.
''' </summary>
<ProgId("Excel.Application")>
Public Class ExcelApplication
    Public ReadOnly Property Workbooks As New ExcelWorkbooks()

    Public Sub Quit()
    End Sub
End Class

Public Class ExcelWorkbooks
    Public Function Open(Filename As String, Optional Password As String = "") As StandInDocument
        Return New StandInDocument(Filename, Password)
    End Function
End Class
