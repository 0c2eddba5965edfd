/*
 * A Windows Forms dialog shown after an application error collects the reporter's identity, a
 * free-text description and a severity choice. When the user clicks Enviar, it sends these to a
 * web endpoint through webreq.WebReq, together with the exception message, the stack text and the
 * application version. The caller must set msg_excp, msg_pila and AppVersion before the user
 * submits. Each text value passes through the same quote and ampersand replacement and then
 * formatear_cadena before it goes into the request body. The button property setters attach the
 * Click handlers, so assigning the buttons in InitializeComponent is what wires Enviar, Cancelar
 * and the details button.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace actualizacion
{
	/// <summary>
	/// Description résumée de ErrorReportForm.
	/// </summary>
	public class ErrorReportForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _Label1;

		private System.Windows.Forms.TextBox _TextBox1;

		private System.Windows.Forms.Label _Label3;

		private System.Windows.Forms.TextBox _TextBox2;

		private System.Windows.Forms.Label _Label4;

		private System.Windows.Forms.ComboBox _ComboBox1;

		private System.Windows.Forms.Label _Label5;

		private System.Windows.Forms.GroupBox _GroupBox1;

		private System.Windows.Forms.Button _Button1;

		private System.Windows.Forms.Button _Button2;

		private System.Windows.Forms.PictureBox _PictureBox1;

		private System.Windows.Forms.Button _Button3;

		/// <summary>
		/// Variable nécessaire au concepteur.
		/// </summary>
		private System.ComponentModel.Container components = null;
		/// <summary>
		/// Exception message text. It is sent as msg_excp and is the only text the details button
		/// displays.
		/// </summary>
		public string msg_excp;
		/// <summary>
		/// Stack trace text, sent as pila_excp but never shown in the dialog.
		/// </summary>
		public string msg_pila;
		/// <summary>
		/// Sent as the v parameter. Conversion.Str puts a leading space before non-negative
		/// numbers, which is why the send code trims it.
		/// </summary>
		public int AppVersion;

		public ErrorReportForm()
		{
			//
			// Requis pour la prise en charge du concepteur Windows Forms
			//
			msg_excp="";
			// Empty defaults let a report go out with empty exception fields when the caller never
			// sets them.
			msg_pila="";
			InitializeComponent();
		}

		/// <summary>
		/// Nettoyage des ressources utilisées.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Code généré par le Concepteur Windows Form
		#region Accès à la propriété Label1


		internal virtual System.Windows.Forms.Label Label1
		{
			get
			{
				return _Label1;
			}
			// Synchronized locks on the form instance while the backing field is replaced. Labels
			// and text boxes have no events attached here, so the setter only stores the control.
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_Label1 != null)
				{
					
				}
				_Label1 = value;
				if (_Label1 != null)
				{
					
				}
			}
		}
		#endregion
		#region Accès à la propriété TextBox1


		internal virtual System.Windows.Forms.TextBox TextBox1
		{
			get
			{
				return _TextBox1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_TextBox1 != null)
				{
					
				}
				_TextBox1 = value;
				if (_TextBox1 != null)
				{
					
				}
			}
		}
		#endregion
		#region Accès à la propriété Label3


		internal virtual System.Windows.Forms.Label Label3
		{
			get
			{
				return _Label3;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_Label3 != null)
				{
					
				}
				_Label3 = value;
				if (_Label3 != null)
				{
					
				}
			}
		}
		#endregion
		#region Accès à la propriété TextBox2


		internal virtual System.Windows.Forms.TextBox TextBox2
		{
			get
			{
				return _TextBox2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_TextBox2 != null)
				{
					
				}
				_TextBox2 = value;
				if (_TextBox2 != null)
				{
					
				}
			}
		}
		#endregion
		#region Accès à la propriété Label4


		internal virtual System.Windows.Forms.Label Label4
		{
			get
			{
				return _Label4;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_Label4 != null)
				{
					
				}
				_Label4 = value;
				if (_Label4 != null)
				{
					
				}
			}
		}
		#endregion
		#region Accès à la propriété ComboBox1


		internal virtual System.Windows.Forms.ComboBox ComboBox1
		{
			get
			{
				return _ComboBox1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_ComboBox1 != null)
				{
					
				}
				_ComboBox1 = value;
				if (_ComboBox1 != null)
				{
					
				}
			}
		}

		#endregion
		#region Accès à la propriété Label5


		internal virtual System.Windows.Forms.Label Label5
		{
			get
			{
				return _Label5;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_Label5 != null)
				{
					
				}
				_Label5 = value;
				if (_Label5 != null)
				{
					
				}
			}
		}
		#endregion
		#region Accès à la propriété GroupBox1


		internal virtual System.Windows.Forms.GroupBox GroupBox1
		{
			get
			{
				return _GroupBox1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_GroupBox1 != null)
				{
					
				}
				_GroupBox1 = value;
				if (_GroupBox1 != null)
				{
					
				}
			}
		}
		#endregion
		#region Accès à la propriété Button1


		internal virtual System.Windows.Forms.Button Button1
		{
			get
			{
				return _Button1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// The handler is detached from the old button before it is attached to the new
				// one, so reassigning the property never leaves two Click handlers firing
				// Button1_Click.
				if (_Button1 != null)
				{
					_Button1.Click -= new EventHandler(Button1_Click);
				}
				_Button1 = value;
				if (_Button1 != null)
				{
					_Button1.Click += new EventHandler(Button1_Click);
				}
			}
		}
		#endregion
		#region Accès à la propriété Button2


		internal virtual System.Windows.Forms.Button Button2
		{
			get
			{
				return _Button2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_Button2 != null)
				{
					_Button2.Click -= new EventHandler(Button2_Click);
				}
				_Button2 = value;
				if (_Button2 != null)
				{
					_Button2.Click += new EventHandler(Button2_Click);
				}
			}
		}
		#endregion
		#region Accès à la propriété PictureBox1


		internal virtual System.Windows.Forms.PictureBox PictureBox1
		{
			get
			{
				return _PictureBox1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_PictureBox1 != null)
				{
					
				}
				_PictureBox1 = value;
				if (_PictureBox1 != null)
				{
					
				}
			}
		}

		#endregion
		#region Accès à la propriété Button3


		internal virtual System.Windows.Forms.Button Button3
		{
			get
			{
				return _Button3;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_Button3 != null)
				{
					_Button3.Click -= new EventHandler(Button3_Click);
				}
				_Button3 = value;
				if (_Button3 != null)
				{
					_Button3.Click += new EventHandler(Button3_Click);
				}
			}
		}
		#endregion

		/// <summary>
		/// Assigning through the properties rather than the fields runs the setters, and that is
		/// how the three button Click handlers get attached. Layout stays suspended until every
		/// control is configured.
		/// </summary>
		[System.Diagnostics.DebuggerStepThrough()]private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(ErrorReportForm));
			Label1 = new Label();
			TextBox1 = new TextBox();
			Label3 = new Label();
			TextBox2 = new TextBox();
			Label4 = new Label();
			ComboBox1 = new ComboBox();
			Label5 = new Label();
			GroupBox1 = new GroupBox();
			Button3 = new Button();
			Button2 = new Button();
			Button1 = new Button();
			PictureBox1 = new PictureBox();
			GroupBox1.SuspendLayout();
			this.SuspendLayout();
			//
			//Label1
			//
			this.Label1.BackColor = Color.Transparent;
			this.Label1.Font = new Font("Arial", 12.0f, (FontStyle)System.Drawing.FontStyle.Bold, GraphicsUnit.Point, (byte)0);
			this.Label1.ForeColor = Color.Azure;
			this.Label1.Location = new Point(88, 16);
			this.Label1.Name = "Label1";
			this.Label1.Size = new Size(312, 48);
			this.Label1.TabIndex = 0;
			this.Label1.Text = "Su aplicación ha generado errores y será cerrada. ";
			this.Label1.TextAlign = (ContentAlignment)(System.Drawing.ContentAlignment.MiddleLeft);
			//
			//TextBox1
			//
			this.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.TextBox1.Location = new Point(24, 208);
			this.TextBox1.Multiline = true;
			this.TextBox1.Name = "TextBox1";
			this.TextBox1.Size = new Size(360, 192);
			this.TextBox1.TabIndex = 2;
			this.TextBox1.Text = "";
			//
			//Label3
			//
			this.Label3.BackColor = Color.Transparent;
			this.Label3.ForeColor = Color.Azure;
			this.Label3.Location = new Point(24, 192);
			this.Label3.Name = "Label3";
			this.Label3.Size = new Size(360, 16);
			this.Label3.TabIndex = 3;
			this.Label3.Text = "Describa las condiciones en las que se ha generado la incidencia";
			//
			//TextBox2
			//
			this.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.TextBox2.Location = new Point(24, 160);
			this.TextBox2.Multiline = true;
			this.TextBox2.Name = "TextBox2";
			this.TextBox2.Size = new Size(360, 22);
			this.TextBox2.TabIndex = 4;
			this.TextBox2.Text = "";
			//
			//Label4
			//
			this.Label4.BackColor = Color.Transparent;
			this.Label4.ForeColor = Color.Azure;
			this.Label4.Location = new Point(24, 144);
			this.Label4.Name = "Label4";
			this.Label4.Size = new Size(352, 16);
			this.Label4.TabIndex = 5;
			this.Label4.Text = "Identifíquese - Escriba su nombre o correo electrónico";
			//
			//ComboBox1
			//
			this.ComboBox1.Items.AddRange(new object[] {"Muy grave", "Bastante molesta", "Molesta", "Poco molesta", "Sugerencia"});
			this.ComboBox1.Location = new Point(24, 432);
			this.ComboBox1.Name = "ComboBox1";
			this.ComboBox1.Size = new Size(360, 21);
			this.ComboBox1.TabIndex = 6;
			this.ComboBox1.Text = "-- Seleccione --";
			//
			//Label5
			//
			this.Label5.BackColor = Color.Transparent;
			this.Label5.ForeColor = Color.Azure;
			this.Label5.Location = new Point(24, 416);
			this.Label5.Name = "Label5";
			this.Label5.Size = new Size(280, 16);
			this.Label5.TabIndex = 7;
			this.Label5.Text = "Califique según su criterio la gravedad de la incidencia";
			//
			//GroupBox1
			//
			this.GroupBox1.BackColor = Color.Transparent;
			this.GroupBox1.Controls.Add(this.Button3);
			this.GroupBox1.Controls.Add(this.Button2);
			this.GroupBox1.Controls.Add(this.Button1);
			this.GroupBox1.Font = new Font("Microsoft Sans Serif", 8.25f, (FontStyle)System.Drawing.FontStyle.Bold, GraphicsUnit.Point, (byte)0);
			this.GroupBox1.ForeColor = Color.Azure;
			this.GroupBox1.Location = new Point(8, 80);
			this.GroupBox1.Name = "GroupBox1";
			this.GroupBox1.Size = new Size(392, 416);
			this.GroupBox1.TabIndex = 9;
			this.GroupBox1.TabStop = false;
			this.GroupBox1.Text = "Rellene el siguiente formulario y haga clic en Enviar para guardar un reporte del error. Calvirix se hará cargo de la incidencia tan pronto sea posible";
			//
			//Button3
			//
			this.Button3.BackColor = Color.DarkBlue;
			this.Button3.Location = new Point(136, 384);
			this.Button3.Name = "Button3";
			this.Button3.Size = new Size(152, 23);
			this.Button3.TabIndex = 2;
			this.Button3.Text = "Ver detalles del error >>";
			//
			//Button2
			//
			this.Button2.BackColor = Color.DarkBlue;
			this.Button2.Location = new Point(304, 384);
			this.Button2.Name = "Button2";
			this.Button2.TabIndex = 1;
			this.Button2.Text = "Cancelar";
			//
			//Button1
			//
			this.Button1.BackColor = Color.DarkBlue;
			this.Button1.Location = new Point(16, 384);
			this.Button1.Name = "Button1";
			this.Button1.TabIndex = 0;
			this.Button1.Text = "Enviar";
			//
			//PictureBox1
			//
			this.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.PictureBox1.Image = ((Image)(resources.GetObject("PictureBox1.Image")));
			this.PictureBox1.Location = new Point(8, 8);
			this.PictureBox1.Name = "PictureBox1";
			this.PictureBox1.Size = new Size(64, 64);
			this.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
			this.PictureBox1.TabIndex = 10;
			this.PictureBox1.TabStop = false;
			//
			//ErrorReportForm
			//
			this.AutoScaleBaseSize = new Size(5, 13);
			this.BackgroundImage = ((Image)(resources.GetObject("$this.BackgroundImage")));
			this.ClientSize = new Size(406, 501);
			this.ControlBox = false;
			this.Controls.Add(this.PictureBox1);
			this.Controls.Add(this.Label5);
			this.Controls.Add(this.ComboBox1);
			this.Controls.Add(this.Label4);
			this.Controls.Add(this.TextBox2);
			this.Controls.Add(this.Label3);
			this.Controls.Add(this.Label1);
			this.Controls.Add(this.TextBox1);
			this.Controls.Add(this.GroupBox1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Icon = ((Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "ErrorReportForm";
			this.StartPosition = FormStartPosition.CenterScreen;
			GroupBox1.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		#endregion

		private void Button2_Click(object sender, System.EventArgs e)
		{
			// ControlBox is false, so this button and the one after a successful send are the only
			// ways to close the dialog.
			this.Close();
		}

		private void Button1_Click(object sender, System.EventArgs e)
		{
			string p;
			string excp;
			string pila;
			string txt;

			// The "-- Seleccione --" text is not one of the items, so SelectedIndex stays -1 until
			// the user picks a severity.
			if (ComboBox1.SelectedIndex==-1)
			{
				Interaction.MsgBox("Indique la gravedad de la incidencia",MsgBoxStyle.Critical,null);
				ComboBox1.Focus();
				return;
			}
			// The request runs synchronously on the UI thread, so the wait cursor stays until
			// ejecutar_peticion returns.
			this.Cursor=Cursors.WaitCursor;
			webreq.WebReq w = new webreq.WebReq();
			
			//Control de comillas, reformateo a cadena ASCII
			p=formatear_cadena(Strings.Replace(Strings.Replace(TextBox2.Text,"'","''",1,-1,CompareMethod.Binary),"&","|",1,-1,CompareMethod.Binary));
			// In each field, single quotes are doubled and every & becomes | so the value cannot
			// start a new parameter in the body. For example, "a&b'c" becomes "a|b''c" before
			// formatear_cadena runs.
			excp=formatear_cadena(Strings.Replace(Strings.Replace(msg_excp,"'","''",1,-1,CompareMethod.Binary),"&","|",1,-1,CompareMethod.Binary));
			pila=formatear_cadena(Strings.Replace(Strings.Replace(msg_pila,"'","''",1,-1,CompareMethod.Binary),"&","|",1,-1,CompareMethod.Binary));
			txt=formatear_cadena(Strings.Replace(Strings.Replace(TextBox1.Text,"'","''",1,-1,CompareMethod.Binary),"&","|",1,-1,CompareMethod.Binary));
			// The body is a fixed sequence of v, sev, rep, msg_excp, pila_excp and txt_exp pairs.
			// The sev value is the item index, from 0 for "Muy grave" to 4 for "Sugerencia". The
			// dialog closes whatever the call returns.
			string u=w.ejecutar_peticion ("http://www.calvirix.example/proyectos/bug.asp", "v=" + Conversion.Str(AppVersion).Trim() + "&sev=" + Conversion.Str(ComboBox1.SelectedIndex).Trim() + "&rep=" + p + "&msg_excp=" + excp + "&pila_excp=" + pila + "&txt_exp=" + txt, "<username>", "<password>");
			this.Cursor=Cursors.Default;
			this.Close();
		}

		private void Button3_Click(object sender, System.EventArgs e)
		{
			// Only the exception message is shown; the stack text in msg_pila is not included.
			Interaction.MsgBox(this.msg_excp,MsgBoxStyle.Information,null);
		}
		
		///<summary>
		///Retorna la cadena sin acentos y reducida a caracteres ASCII
		///</summary>
		private string formatear_cadena(string cad)
		{
			// Strings.Replace devuelve null para una cadena vacía, como un campo sin rellenar.
			if (cad==null) cad="";
			//Operadores especiales
			cad=cad.Replace("Á","A");
			// Only the Spanish acute vowels and lowercase ñ are mapped to plain letters. Uppercase
			// Ñ, ü and other accents are left for the ASCII pass below.
			cad=cad.Replace("É","E");
			cad=cad.Replace("Í","I");
			cad=cad.Replace("Ó","O");
			cad=cad.Replace("Ú","U");
			cad=cad.Replace("á","a");
			cad=cad.Replace("é","e");
			cad=cad.Replace("í","i");
			cad=cad.Replace("ó","o");
			cad=cad.Replace("ú","u");
			cad=cad.Replace("ñ","n");
			// The ordinal indicators become spaces rather than letters, so "1º" becomes "1 ".
			cad=cad.Replace("ª"," ");
			cad=cad.Replace("º"," ");
			//Cualquier caracter fuera de estándar
			System.Text.ASCIIEncoding x = new System.Text.ASCIIEncoding();
			// A round trip through ASCIIEncoding replaces every character above 127 with '?'. For
			// example, "Niño Ñ €" comes out as "Nino ? ?", because ñ was mapped earlier but Ñ and
			// € were not.
			cad = x.GetString(x.GetBytes(cad));
			return cad;
		}
	}
}
