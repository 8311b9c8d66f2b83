// Stand-in for the report engine (shell; filled in by its own files).
using System;
namespace CrystalDecisions.CrystalReports.Engine
{
    public partial class ReportDocument : System.ComponentModel.Component { }
    public partial class ReportClass : ReportDocument { public virtual string ResourceName { get; set; } public virtual bool NewGenerator { get; set; } public virtual string FullResourceName { get; set; } }
    public partial class Section { }
}
namespace CrystalDecisions.ReportSource
{
    public partial interface ICachedReport
    {
        bool IsCacheable { get; set; }
        bool ShareDBLogonInfo { get; set; }
        TimeSpan CacheTimeOut { get; set; }
        CrystalDecisions.CrystalReports.Engine.ReportDocument CreateReport();
        string GetCustomizedCacheKey(CrystalDecisions.Shared.RequestContext request);
    }
}
namespace CrystalDecisions.Shared
{
    public partial class RequestContext { }
    public partial class ExportOptions { }
}
