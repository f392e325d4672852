' Stand-in for Crystal Reports (CrystalDecisions.*), a Windows-only report renderer that can't be had here.
' It holds only the members the purchase page uses and draws no layout: the export sends the data set
' that the report was given as XML.
Namespace CrystalDecisions.Shared
    Public Enum ExportFormatType
        PortableDocFormat = 5
    End Enum
End Namespace

Namespace CrystalDecisions.CrystalReports.Engine
    Public Class ReportDocument
        Implements IDisposable
        Private dataSource As DataSet

        Public Sub Load(ByVal filename As String)
            If Not IO.File.Exists(filename) Then Throw New IO.FileNotFoundException("Load report failed.", filename)
        End Sub

        Public Sub SetDataSource(ByVal dataSet As DataSet)
            dataSource = dataSet
        End Sub

        Public Sub ExportToHttpResponse(ByVal formatType As CrystalDecisions.Shared.ExportFormatType, ByVal response As HttpResponse, ByVal asAttachment As Boolean, ByVal attachmentName As String)
            response.Clear()
            response.ContentType = "text/xml"
            dataSource.WriteXml(response.Output)
            response.Flush()
            response.SuppressContent = True
            HttpContext.Current.ApplicationInstance.CompleteRequest()
        End Sub

        ' Releases the report and the data set it was given.
        Public Sub Dispose() Implements IDisposable.Dispose
            dataSource = Nothing
        End Sub
    End Class
End Namespace

Namespace CrystalDecisions.Web
    Public Class CrystalReportViewer
        Inherits System.Web.UI.WebControls.WebControl
    End Class
End Namespace
