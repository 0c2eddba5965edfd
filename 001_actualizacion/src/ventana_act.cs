using System;
using System.Drawing;
using System.IO;
using System.Net;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace actualizacion
{
	/// <summary>
	/// Ventana de actualización: comprobar_actualizacion pregunta al servidor por la última
	/// versión del programa; mostrada como diálogo, ofrece esa versión y la descarga en la
	/// carpeta del programa.
	/// </summary>
	public class ventana_act : System.Windows.Forms.Form
	{
		private const string servidor = "http://www.calvirix.example/proyectos/";

		private System.Windows.Forms.Label Label1;

		private System.Windows.Forms.Button Button1;

		private System.Windows.Forms.Button Button2;

		/// <summary>
		/// true cuando se ha descargado la nueva versión; el programa se cierra entonces.
		/// </summary>
		public bool descargado;

		private int programa;

		private string archivo;

		public ventana_act()
		{
			InitializeComponent();
		}

		private void InitializeComponent()
		{
			Label1 = new Label();
			Button1 = new Button();
			Button2 = new Button();
			this.SuspendLayout();
			//
			//Label1
			//
			this.Label1.Location = new Point(16, 16);
			this.Label1.Name = "Label1";
			this.Label1.Size = new Size(352, 48);
			this.Label1.TabIndex = 0;
			//
			//Button1
			//
			this.Button1.Location = new Point(200, 80);
			this.Button1.Name = "Button1";
			this.Button1.TabIndex = 1;
			this.Button1.Text = "Descargar";
			this.Button1.Click += new EventHandler(Button1_Click);
			//
			//Button2
			//
			this.Button2.Location = new Point(288, 80);
			this.Button2.Name = "Button2";
			this.Button2.TabIndex = 2;
			this.Button2.Text = "Cancelar";
			this.Button2.Click += new EventHandler(Button2_Click);
			//
			//ventana_act
			//
			this.AcceptButton = this.Button1;
			this.CancelButton = this.Button2;
			this.ClientSize = new Size(384, 115);
			this.Controls.Add(this.Label1);
			this.Controls.Add(this.Button1);
			this.Controls.Add(this.Button2);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "ventana_act";
			this.StartPosition = FormStartPosition.CenterScreen;
			this.Text = "Actualización";
			this.ResumeLayout(false);
		}

		///<summary>
		///Retorna true si el servidor tiene una versión del programa más nueva que version.
		///El servidor responde con la última versión y, en otra línea, el archivo a descargar.
		///Si no se llega al servidor se lanza WebException.
		///</summary>
		public bool comprobar_actualizacion(int program, int version)
		{
			string[] resp = new WebClient().DownloadString(servidor + "version.asp?programa=" + program).Split('\n');
			int nueva = int.Parse(resp[0].Trim());
			if (nueva <= version)
			{
				return false;
			}
			programa = program;
			archivo = resp[1].Trim();
			Label1.Text = "Está disponible la versión " + nueva + " del programa. ¿Desea descargarla ahora en la carpeta del programa?";
			return true;
		}

		private void Button1_Click(object sender, System.EventArgs e)
		{
			this.Cursor = Cursors.WaitCursor;
			try
			{
				new WebClient().DownloadFile(servidor + "descarga.asp?programa=" + programa, Path.Combine(Application.StartupPath, archivo));
				descargado = true;
			}
			catch (WebException)
			{
				Interaction.MsgBox("No se ha podido descargar la nueva versión, por favor compruebe su conexión a Internet", MsgBoxStyle.Information, null);
			}
			this.Cursor = Cursors.Default;
			this.Close();
		}

		private void Button2_Click(object sender, System.EventArgs e)
		{
			// Cancelar cierra la ventana sin descargar nada.
			this.Close();
		}
	}
}
