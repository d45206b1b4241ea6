using System;
using System.Runtime.Remoting;
using System.Threading;

namespace RemExtServer
{
	/// <summary>
	/// Serves RSExtension for .NET Remoting as the program's config sets it out (a well-known type
	/// on a TCP channel), until the process is stopped.
	/// </summary>
	public class Server
	{
		static void Main()
		{
			RemotingConfiguration.Configure(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile, false);
			Console.WriteLine("Serving RSExtension; stop with Ctrl+C.");
			Thread.Sleep(Timeout.Infinite);
		}
	}
}
