using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Threading;
using CommonUtility.ProjectInfoManger;
using Xunit;

namespace VideoConverterTests;

public class UpdateTests
{
	/// <summary>
	/// The update check reads the update XML from Urls.Update (here the update-server stand-in on this
	/// machine): the running version is no update, a newer one is.
	/// </summary>
	[Fact]
	public void UpdateIsOfferedOnlyForANewerVersion()
	{
		TestApp.Start();
		string xml = Path.GetTempFileName();
		int port = FreePort();
		string template = File.ReadAllText(Path.Combine(TestApp.Stubs, "UpdateServer", "update.xml"));
		File.WriteAllText(xml, template);
		using (Process server = Process.Start(new ProcessStartInfo("python3", $"\"{Path.Combine(TestApp.Stubs, "UpdateServer", "update_server.py")}\" \"{xml}\" {port}") { UseShellExecute = false }))
		{
			try
			{
				Urls.Update = $"http://127.0.0.1:{port}/update.xml";
				WaitForServer(port);
				MethodInfo downInfo = typeof(AutoUpdate).GetMethod("DownInfo", BindingFlags.NonPublic | BindingFlags.Static);
				Assert.False((bool)downInfo.Invoke(null, null));

				File.WriteAllText(xml, template.Replace("<Version>8.8.6.3</Version>", "<Version>8.10.0.0</Version>"));
				Assert.True((bool)downInfo.Invoke(null, null));
				Assert.Equal("8.10.0.0", AutoUpdate.UpInfo.DownloadVersion);

				File.WriteAllText(xml, template.Replace("<Version>8.8.6.3</Version>", "<Version>9</Version>"));
				Assert.True((bool)downInfo.Invoke(null, null));
			}
			finally
			{
				server.Kill();
				File.Delete(xml);
			}
		}
	}

	private static int FreePort()
	{
		var listener = new TcpListener(IPAddress.Loopback, 0);
		listener.Start();
		int port = ((IPEndPoint)listener.LocalEndpoint).Port;
		listener.Stop();
		return port;
	}

	private static void WaitForServer(int port)
	{
		for (int i = 0; i < 100; i++)
		{
			try
			{
				using (new TcpClient("127.0.0.1", port))
				{
					return;
				}
			}
			catch (SocketException)
			{
				Thread.Sleep(100);
			}
		}
	}
}
