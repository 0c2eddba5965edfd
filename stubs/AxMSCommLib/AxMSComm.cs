// Stand-in for the MSComm serial-port ActiveX control (AxMSCommLib.AxMSComm): there is no COM here.
// It has only the members the program uses and does real serial I/O: System.IO.Ports.SerialPort, or,
// where SerialPort cannot open the device (Mono cannot open a pseudo-terminal), a FileStream on the
// device path with a reader thread. Characters map to bytes one to one through Windows-1252, as the
// program builds its bytes with Chr and reads them with Asc. Input never blocks: it returns what has
// arrived. COM n is the device named by the environment variable AXMSCOMM_PORT<n>
// (e.g. AXMSCOMM_PORT1=/tmp/gps), by default /dev/ttyS(n-1) (COMn on Windows).
using System;
using System.ComponentModel;
using System.IO;
using System.IO.Ports;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;
using System.Windows.Forms;

namespace AxMSCommLib
{
    public class AxMSComm : Control, ISupportInitialize
    {
        static readonly Encoding Ansi = Encoding.GetEncoding(1252);
        readonly StringBuilder recibido = new StringBuilder();
        SerialPort serie;
        FileStream fichero;
        Thread lector;
        volatile bool abierto;
        bool rts, dtr;

        public AxMSComm()
        {
            Visible = false; // MSComm shows nothing at run time
        }

#pragma warning disable 67
        // MSComm raises OnComm only when RThreshold or SThreshold is set; the program sets neither.
        public event EventHandler OnComm;
#pragma warning restore 67

        public ContainerControl ContainingControl { get; set; }
        public AxHost.State OcxState { get; set; }
        public short CommPort { get; set; } = 1;
        string settings = "9600,n,8,1";

        // As with MSComm, a change while the port is open applies at once.
        public string Settings
        {
            get { return settings; }
            set { settings = value; if (serie != null) Configura(serie); }
        }
        public short InputLen { get; set; }

        public bool RTSEnable
        {
            get { return rts; }
            set { rts = value; if (serie != null) serie.RtsEnable = value; }
        }

        public bool DTREnable
        {
            get { return dtr; }
            set { dtr = value; if (serie != null) serie.DtrEnable = value; }
        }

        public bool PortOpen
        {
            get { return abierto; }
            set { if (value != abierto) { if (value) Abrir(); else Cerrar(); } }
        }

        // What has arrived (at most InputLen characters when InputLen > 0), removed from the buffer.
        public object Input
        {
            get
            {
                lock (recibido)
                {
                    if (serie != null && serie.BytesToRead > 0) recibido.Append(serie.ReadExisting()); // Mono's waits when nothing came
                    int n = InputLen > 0 ? Math.Min(InputLen, recibido.Length) : recibido.Length;
                    string s = recibido.ToString(0, n);
                    recibido.Remove(0, n);
                    return s;
                }
            }
        }

        public object Output
        {
            set
            {
                byte[] b = value as byte[] ?? Ansi.GetBytes(Convert.ToString(value));
                if (serie != null) serie.Write(b, 0, b.Length);
                else if (fichero != null) { fichero.Write(b, 0, b.Length); fichero.Flush(); }
                else throw new InvalidOperationException("El puerto está cerrado");
            }
        }

        public void BeginInit() { }
        public void EndInit() { }

        void Abrir()
        {
            string ruta = Environment.GetEnvironmentVariable("AXMSCOMM_PORT" + CommPort)
                ?? (Path.DirectorySeparatorChar == '\\' ? "COM" + CommPort : "/dev/ttyS" + (CommPort - 1));
            recibido.Length = 0;
            try
            {
                serie = Configura(new SerialPort(ruta));
                serie.Encoding = Ansi;
                serie.RtsEnable = rts;
                serie.DtrEnable = dtr;
                serie.Open();
            }
            catch (IOException)
            {
                serie = null;
                fichero = new FileStream(ruta, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1);
                int fd = fichero.SafeFileHandle.DangerousGetHandle().ToInt32(); // Mono's handle is the descriptor
                lector = new Thread(() => Leer(fichero, fd)) { IsBackground = true };
            }
            abierto = true;
            if (lector != null) lector.Start();
        }

        SerialPort Configura(SerialPort puerto)
        {
            string[] s = Settings.Split(',');
            puerto.BaudRate = int.Parse(s[0]);
            puerto.Parity = (Parity)"noems".IndexOf(char.ToLowerInvariant(s[1][0]));
            puerto.DataBits = int.Parse(s[2]);
            puerto.StopBits = s[3] == "2" ? StopBits.Two : s[3] == "1" ? StopBits.One : StopBits.OnePointFive;
            return puerto;
        }

        void Cerrar()
        {
            abierto = false;
            if (serie != null) { serie.DiscardOutBuffer(); serie.Close(); } // a port with nothing attached never drains
            if (lector != null) lector.Join();
            if (fichero != null) fichero.Close();
            serie = null; fichero = null; lector = null;
        }

        // Waits for data with poll (100 ms at a time) so that closing never leaves a read pending.
        void Leer(FileStream fs, int fd)
        {
            var buf = new byte[4096];
            var p = new PollFd { fd = fd, events = 1 };
            try
            {
                while (abierto)
                {
                    if (poll(ref p, 1, 100) <= 0) continue;
                    int n = fs.Read(buf, 0, buf.Length);
                    if (n <= 0) break;
                    lock (recibido) recibido.Append(Ansi.GetString(buf, 0, n));
                }
            }
            catch (IOException) { } // the other end went away
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) PortOpen = false;
            base.Dispose(disposing);
        }

        struct PollFd { public int fd; public short events, revents; }
        [DllImport("libc", SetLastError = true)] static extern int poll(ref PollFd fds, uint nfds, int timeout);
    }
}
