// Stand-in for EmailConnectionInfo of the Serilog.Sinks.Email package, which the NuGet feed here
// does not serve; it has only the members PZSerilog uses.
namespace Serilog.Sinks.Email
{
	public class EmailConnectionInfo
	{
		public string MailServer { get; set; }
		public string FromEmail { get; set; }
		public string ToEmail { get; set; }
		public string EmailSubject { get; set; }
	}
}
