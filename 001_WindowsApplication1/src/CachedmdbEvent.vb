' Supplies mdbEvent reports to the Crystal Reports caching machinery through ICachedReport. Every
' cache setting is fixed. The getters return constants and every setter discards its value, so
' assignments from a designer or a caller have no effect. CreateReport builds a new mdbEvent on
' each call and hands it this component's Site.
Imports CrystalDecisions.CrystalReports.Engine

<System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedmdbEvent
   Inherits System.ComponentModel.Component
   Implements CrystalDecisions.ReportSource.ICachedReport
#Region " Constructors "
   Public Sub New()
   End Sub
#End Region

#Region " Properties "
   ''' <summary>
   ''' Always reports the report as cacheable, and the empty setter ignores any value assigned.
   ''' </summary>
   Public Overridable Overloads Property IsCacheable() As Boolean _
                       Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
      Get
         Return True
      End Get
      Set(ByVal Value As Boolean)
      End Set
   End Property

   ''' <summary>
   ''' Stays False whatever is assigned, because the setter does nothing.
   ''' </summary>
   Public Overridable Overloads Property ShareDBLogonInfo() As Boolean _
                       Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
      Get
         Return False
      End Get
      Set(ByVal Value As Boolean)
      End Set
   End Property

   ''' <summary>
   ''' Returns the library's default timeout constant, and assignments are discarded.
   ''' </summary>
   Public Overridable Overloads Property CacheTimeOut() As TimeSpan _
                       Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
      Get
         Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
      End Get
      Set(ByVal Value As TimeSpan)
      End Set
   End Property
#End Region

#Region " Methods "
   Public Overridable Function CreateReport() As ReportDocument _
                               Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
    Dim rpt As mdbEvent = New mdbEvent

      ' Copies this component's Site so the new report is placed in the same container site as
      ' this component.
      rpt.Site = Me.Site

      Return rpt
   End Function

   Public Overridable Overloads Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String _
               Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
      ' Nothing is returned for every request, so no customized cache key is supplied.
      Dim key As String = Nothing

      Return key
   End Function
#End Region
End Class
