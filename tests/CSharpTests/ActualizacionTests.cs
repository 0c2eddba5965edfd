/*
 * Runs the error report form and the update check against a Python HTTP server that the StandIn
 * fixture starts once for the whole class. Each test's constructor points
 * WebRequest.DefaultWebProxy at that server, so the program's web requests reach it. The server
 * appends each received report as one JSON line to bug_reports.txt, which the tests read back to
 * check the posted fields. The last test points the proxy at a closed port, and the next test's
 * constructor points it back at the server.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Web.Script.Serialization;
using System.Windows.Forms;
using actualizacion;
using Xunit;

// J02 error report and J03 update check, through the HTTP stand-in (stubs/http_standin.py)
// reached as the web proxy, as the program runs them.
public class ActualizacionTests : IClassFixture<ActualizacionTests.StandIn>
{
	// The HTTP stand-in on a free port, with a folder of its own and an update data file.
	public class StandIn : IDisposable
	{
		public readonly string Dir = Path.Combine(Path.GetTempPath(), "standin-" + Guid.NewGuid());
		public readonly int Port;
		readonly Process proceso;

		public StandIn()
		{
			string raiz = AppDomain.CurrentDomain.BaseDirectory;
			// Walks up from the test binary's folder, one parent at a time, until a folder holding
			// stubs/http_standin.py is found.
			while (!File.Exists(Path.Combine(raiz, "stubs", "http_standin.py")))
				raiz = Path.GetDirectoryName(raiz.TrimEnd('/'));
			Directory.CreateDirectory(Dir);
			// The 29 on this line is the newest version: the check at 115 is true for 28 and false
			// for 29.
			File.WriteAllText(Path.Combine(Dir, "act.txt"), "11 29 act.txt\n");
			proceso = Process.Start(new ProcessStartInfo("/usr/bin/python3",
				"\"" + Path.Combine(raiz, "stubs", "http_standin.py") + "\" --port 0 --dir \"" + Dir + "\" --updates \"" + Path.Combine(Dir, "act.txt") + "\"")
				{ UseShellExecute = false, RedirectStandardOutput = true });
			// Reads the first line the server prints and takes the text after its last colon as
			// the port.
			Port = int.Parse(proceso.StandardOutput.ReadLine().Split(':').Last());
		}

		public List<Dictionary<string, string>> Reports()
		{
			string f = Path.Combine(Dir, "bug_reports.txt");
			if (!File.Exists(f)) return new List<Dictionary<string, string>>();
			// Lines are in arrival order, so Last() is the newest report.
			return File.ReadAllLines(f).Select(l => new JavaScriptSerializer().Deserialize<Dictionary<string, string>>(l)).ToList();
		}

		public void Dispose()
		{
			// Stops the server before the folder is deleted, because the server writes into it.
			proceso.Kill();
			proceso.WaitForExit();
			Directory.Delete(Dir, true);
		}
	}

	readonly StandIn standin;

	public ActualizacionTests(StandIn s)
	{
		standin = s;
		// xUnit builds a new instance for each test, so this resets a proxy that an earlier test
		// changed.
		WebRequest.DefaultWebProxy = new WebProxy("http://127.0.0.1:" + s.Port);
	}

	static T Campo<T>(Form f, string nombre) where T : Control
	{
		// Searches child controls too and takes the first match; it throws if no control has that
		// name.
		return (T)f.Controls.Find(nombre, true)[0];
	}

	[Fact]
	public void EnviarPostsTheTypedReport()
	{
		ErrorReportForm f = new ErrorReportForm();
		f.AppVersion = 28;
		f.msg_excp = "Índice fuera de los límites";
		f.msg_pila = "en Form1.Carga() & Main";
		f.Show();
		Campo<TextBox>(f, "TextBox2").Text = "José & Ana O'Neill";
		Campo<ComboBox>(f, "ComboBox1").SelectedIndex = 1;
		// The file is read right after the click, so this relies on the post finishing inside the
		// click handler.
		Campo<Button>(f, "Button1").PerformClick();

		Dictionary<string, string> r = standin.Reports().Last();
		Assert.Equal("28", r["v"]);
		Assert.Equal("1", r["sev"]);
		// Accents are dropped, "&" becomes "|" and the apostrophe is doubled: "José & Ana O'Neill"
		// gives "Jose | Ana O''Neill".
		Assert.Equal("Jose | Ana O''Neill", r["rep"]);
		Assert.Equal("Indice fuera de los limites", r["msg_excp"]);
		Assert.Equal("en Form1.Carga() | Main", r["pila_excp"]);
		Assert.Equal("", r["txt_exp"]); // the description left empty
		Assert.True(f.IsDisposed);
	}

	[Fact]
	public void EnviarWithoutASeveritySendsNothing()
	{
		ErrorReportForm f = new ErrorReportForm();
		f.Show();
		int antes = standin.Reports().Count;
		string aviso = null;
		// Closes the message box (a form of this thread) from inside its modal loop.
		Timer t = new Timer();
		t.Interval = 200;
		t.Tick += delegate
		{
			foreach (Form o in Application.OpenForms)
				if (o != f && !o.InvokeRequired) { aviso = o.GetType().Name; o.Close(); t.Stop(); return; }
		};
		t.Start();
		Campo<Button>(f, "Button1").PerformClick();
		// Stops the timer in case no message box appeared.
		t.Stop();
		Assert.NotNull(aviso);
		Assert.Equal(antes, standin.Reports().Count);
		Assert.False(f.IsDisposed);
		f.Close();
	}

	[Fact]
	public void ComprobarActualizacionIsTrueOnlyBelowTheNewestVersion()
	{
		Assert.True(new ventana_act().comprobar_actualizacion(11, 28));
		Assert.False(new ventana_act().comprobar_actualizacion(11, 29));
	}

	[Fact]
	public void ComprobarActualizacionWithoutServerThrowsWebException()
	{
		TcpListener l = new TcpListener(IPAddress.Loopback, 0);
		l.Start();
		// Takes a free port and releases it, so nothing listens there and the request fails.
		int cerrado = ((IPEndPoint)l.LocalEndpoint).Port;
		l.Stop();
		WebRequest.DefaultWebProxy = new WebProxy("http://127.0.0.1:" + cerrado);
		Assert.Throws<WebException>(() => new ventana_act().comprobar_actualizacion(11, 28));
	}
}
