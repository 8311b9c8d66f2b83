// Stand-in for ADODB/ADOX/JRO (shell).
namespace ADODB { public partial class Connection { } }
namespace ADOX { public partial class Catalog { } }
namespace JRO { public partial class JetEngine { } }
