using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;

using Impinj.OctaneSdk;
using OctaneSdkUseCases;

namespace ImpinjListener
{
	partial class PaaIkkuna
	{
		/// <summary>
		/// Designer variable used to keep track of non-visual components.
		/// </summary>
		private System.ComponentModel.IContainer components;
		private MenuStrip menuStrip1;
		private ToolStripMenuItem toolStripMenuItem1;
		private ToolStripMenuItem avaaKisaToolStripMenuItem;
		private System.Windows.Forms.Button etsi_nappi;
		private System.Windows.Forms.Button tagiluku;
		private System.Windows.Forms.Button stoppi;
		public System.Windows.Forms.ListBox EX_LISTA;
		private System.Windows.Forms.Button Avaasocket;
		private System.Windows.Forms.Button suljeyhteys;
		private ToolStripMenuItem exitToolStripMenuItem;
		private System.Windows.Forms.PictureBox ryske_logo;
		private TextBox ip_osoite;
		private RadioButton vain_tagi;
		private RadioButton tagi_ja_aika;
		private RadioButton sokettiyhteys;
		private TextBox LISTANKOKO;
		private Button TESTAA;
		private Button ASETA;
		private Button tyhjaa;
		private ToolStripMenuItem salliLukijayhteydetToolStripMenuItem;
		private TextBox tamaPC;
		private TextBox textBox1;
		private Button laheta_rivi;
		private Button poista_rivi;
		private System.Windows.Forms.TextBox tilanne;
		private Label label1;
		private TextBox AIKARAJA;
		private Label label2;
		private TextBox aikakanavat;
		private Label label3;
		private Button button1;
		private CheckBox bitti_maski;
		private CheckBox koodaus_tapa;

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		/// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
		protected override void Dispose(bool disposing)
		{
			if( disposing && (components != null) ) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// This method is required for Windows Forms designer support.
		/// Do not change the method contents inside the source code editor. The Forms designer might
		/// not be able to load this method if it was changed manually.
		/// </summary>
		private void InitializeComponent()
		{
			ComponentResourceManager resources = new ComponentResourceManager(typeof(PaaIkkuna));
			this.menuStrip1 = new System.Windows.Forms.MenuStrip();
			this.toolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
			this.avaaKisaToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.salliLukijayhteydetToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.exitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.EX_LISTA = new System.Windows.Forms.ListBox();
			this.etsi_nappi = new System.Windows.Forms.Button();
			this.tagiluku = new System.Windows.Forms.Button();
			this.stoppi = new System.Windows.Forms.Button();
			this.Avaasocket = new System.Windows.Forms.Button();
			this.suljeyhteys = new System.Windows.Forms.Button();
			this.ryske_logo = new System.Windows.Forms.PictureBox();
			this.ip_osoite = new System.Windows.Forms.TextBox();
			this.vain_tagi = new System.Windows.Forms.RadioButton();
			this.tagi_ja_aika = new System.Windows.Forms.RadioButton();
			this.sokettiyhteys = new System.Windows.Forms.RadioButton();
			this.LISTANKOKO = new System.Windows.Forms.TextBox();
			this.TESTAA = new System.Windows.Forms.Button();
			this.ASETA = new System.Windows.Forms.Button();
			this.tyhjaa = new System.Windows.Forms.Button();
			this.tamaPC = new System.Windows.Forms.TextBox();
			this.textBox1 = new System.Windows.Forms.TextBox();
			this.laheta_rivi = new System.Windows.Forms.Button();
			this.poista_rivi = new System.Windows.Forms.Button();
			this.tilanne = new System.Windows.Forms.TextBox();
			this.label1 = new System.Windows.Forms.Label();
			this.AIKARAJA = new System.Windows.Forms.TextBox();
			this.label2 = new System.Windows.Forms.Label();
			this.aikakanavat = new System.Windows.Forms.TextBox();
			this.label3 = new System.Windows.Forms.Label();
			this.button1 = new System.Windows.Forms.Button();
			this.bitti_maski = new System.Windows.Forms.CheckBox();
			this.koodaus_tapa = new System.Windows.Forms.CheckBox();
			this.menuStrip1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.ryske_logo)).BeginInit();
			this.SuspendLayout();
			// 
			// menuStrip1
			// 
			this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {			this.toolStripMenuItem1});
			this.menuStrip1.Location = new System.Drawing.Point(0, 0);
			this.menuStrip1.Name = "menuStrip1";
			this.menuStrip1.Size = new System.Drawing.Size(676, 24);
			this.menuStrip1.TabIndex = 0;
			this.menuStrip1.Text = "menuStrip1";

			// 
			// toolStripMenuItem1
			// 
			this.toolStripMenuItem1.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {			this.avaaKisaToolStripMenuItem,
			this.salliLukijayhteydetToolStripMenuItem,
			this.exitToolStripMenuItem});
			this.toolStripMenuItem1.Name = "toolStripMenuItem1";
			this.toolStripMenuItem1.Size = new System.Drawing.Size(73, 20);
			this.toolStripMenuItem1.Text = "Toiminnot";
			this.toolStripMenuItem1.TextAlign = System.Drawing.ContentAlignment.TopLeft;
			// 
			// avaaKisaToolStripMenuItem
			// 
			this.avaaKisaToolStripMenuItem.Name = "avaaKisaToolStripMenuItem";
			this.avaaKisaToolStripMenuItem.Size = new System.Drawing.Size(207, 22);
			this.avaaKisaToolStripMenuItem.Text = "&Yhdistä ExTimeen";
			this.avaaKisaToolStripMenuItem.ToolTipText = "Lähettää kelloajan ExTimelle";
			this.avaaKisaToolStripMenuItem.Click += new System.EventHandler(this.Etsi);
			// 
			// salliLukijayhteydetToolStripMenuItem
			// 
			this.salliLukijayhteydetToolStripMenuItem.Name = "salliLukijayhteydetToolStripMenuItem";
			this.salliLukijayhteydetToolStripMenuItem.Size = new System.Drawing.Size(207, 22);
			this.salliLukijayhteydetToolStripMenuItem.Text = "&Salli lukijayhteydet";
			this.salliLukijayhteydetToolStripMenuItem.Click += new System.EventHandler(this.avaa_yhteys);
			// 
			// exitToolStripMenuItem
			// 
			this.exitToolStripMenuItem.Name = "exitToolStripMenuItem";
			this.exitToolStripMenuItem.Size = new System.Drawing.Size(207, 22);
			this.exitToolStripMenuItem.Text = "&Talleta asetukset ja lopeta";
			this.exitToolStripMenuItem.Click += new System.EventHandler(this.Poistu);
			// 
			// EX_LISTA
			// 
			this.EX_LISTA.FormattingEnabled = true;
			this.EX_LISTA.Location = new System.Drawing.Point(4, 25);
			this.EX_LISTA.Name = "EX_LISTA";
			this.EX_LISTA.Size = new System.Drawing.Size(349, 264);
			this.EX_LISTA.TabIndex = 2;
			// 
			// etsi_nappi
			// 
			this.etsi_nappi.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.etsi_nappi.Location = new System.Drawing.Point(277, 373);
			this.etsi_nappi.Name = "etsi_nappi";
			this.etsi_nappi.Size = new System.Drawing.Size(76, 23);
			this.etsi_nappi.TabIndex = 3;
			this.etsi_nappi.Text = "&Etsi ExTime";
			this.etsi_nappi.UseVisualStyleBackColor = true;
			this.etsi_nappi.Click += new System.EventHandler(this.Etsi);
			// 
			// tagiluku
			// 
			this.tagiluku.BackColor = System.Drawing.SystemColors.GradientActiveCaption;
			this.tagiluku.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.tagiluku.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.tagiluku.ForeColor = System.Drawing.Color.Red;
			this.tagiluku.Location = new System.Drawing.Point(369, 420);
			this.tagiluku.Name = "tagiluku";
			this.tagiluku.Size = new System.Drawing.Size(161, 23);
			this.tagiluku.TabIndex = 4;
			this.tagiluku.Text = "Aloita lukeminen";
			this.tagiluku.UseVisualStyleBackColor = false;
			this.tagiluku.Click += new System.EventHandler(this.Impj_dataluku);
			// 
			// stoppi
			// 
			this.stoppi.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.stoppi.Location = new System.Drawing.Point(561, 420);
			this.stoppi.Name = "stoppi";
			this.stoppi.Size = new System.Drawing.Size(106, 23);
			this.stoppi.TabIndex = 5;
			this.stoppi.Text = "Lopeta luku";
			this.stoppi.UseVisualStyleBackColor = true;
			this.stoppi.Click += new System.EventHandler(this.Impj_dataluku_lopetus);
			// 
			// Avaasocket
			// 
			this.Avaasocket.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Avaasocket.FlatAppearance.BorderSize = 2;
			this.Avaasocket.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.Avaasocket.Location = new System.Drawing.Point(369, 361);
			this.Avaasocket.Name = "Avaasocket";
			this.Avaasocket.Size = new System.Drawing.Size(161, 23);
			this.Avaasocket.TabIndex = 6;
			this.Avaasocket.Text = "Salli yhteydet (portti 1444)";
			this.Avaasocket.UseVisualStyleBackColor = true;
			this.Avaasocket.Click += new System.EventHandler(this.avaa_yhteys);
			// 
			// suljeyhteys
			// 
			this.suljeyhteys.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.suljeyhteys.Location = new System.Drawing.Point(561, 361);
			this.suljeyhteys.Name = "suljeyhteys";
			this.suljeyhteys.Size = new System.Drawing.Size(106, 23);
			this.suljeyhteys.TabIndex = 7;
			this.suljeyhteys.Text = "Sulje yhteys";
			this.suljeyhteys.UseVisualStyleBackColor = true;
			this.suljeyhteys.Click += new System.EventHandler(this.sulje_yhteys);
			// 
			// ryske_logo
			// 
			this.ryske_logo.Image = ((System.Drawing.Image)(resources.GetObject("ryske_logo.Image")));
			this.ryske_logo.Location = new System.Drawing.Point(414, 37);
			this.ryske_logo.Name = "ryske_logo";
			this.ryske_logo.Size = new System.Drawing.Size(224, 241);
			this.ryske_logo.TabIndex = 8;
			this.ryske_logo.TabStop = false;
			// 
			// ip_osoite
			// 
			this.ip_osoite.AcceptsReturn = true;
			this.ip_osoite.Location = new System.Drawing.Point(369, 393);
			this.ip_osoite.Name = "ip_osoite";
			this.ip_osoite.Size = new System.Drawing.Size(161, 20);
			this.ip_osoite.TabIndex = 9;
			this.ip_osoite.Text = "192.168.1.124";
			// 
			// vain_tagi
			// 
			this.vain_tagi.AutoSize = true;
			this.vain_tagi.Location = new System.Drawing.Point(4, 379);
			this.vain_tagi.Name = "vain_tagi";
			this.vain_tagi.Size = new System.Drawing.Size(214, 17);
			this.vain_tagi.TabIndex = 10;
			this.vain_tagi.TabStop = true;
			this.vain_tagi.Text = "Lähetä vain taginumero, aika ExTimestä";
			this.vain_tagi.UseVisualStyleBackColor = true;
			this.vain_tagi.CheckedChanged += new System.EventHandler(this.Vaihtoehdot_1);
			this.vain_tagi.Click += new System.EventHandler(this.Vaihtoehdot_1);
			this.vain_tagi.Validated += new System.EventHandler(this.Vaihtoehdot_1);
			// 
			// tagi_ja_aika
			// 
			this.tagi_ja_aika.AutoSize = true;
			this.tagi_ja_aika.Location = new System.Drawing.Point(4, 402);
			this.tagi_ja_aika.Name = "tagi_ja_aika";
			this.tagi_ja_aika.Size = new System.Drawing.Size(204, 17);
			this.tagi_ja_aika.TabIndex = 11;
			this.tagi_ja_aika.TabStop = true;
			this.tagi_ja_aika.Text = "Taginumero ja aika suoraan ExTimelle";
			this.tagi_ja_aika.UseVisualStyleBackColor = true;
			this.tagi_ja_aika.CheckedChanged += new System.EventHandler(this.Vaihtoehdot_2);
			// 
			// sokettiyhteys
			// 
			this.sokettiyhteys.AutoSize = true;
			this.sokettiyhteys.Location = new System.Drawing.Point(4, 424);
			this.sokettiyhteys.Name = "sokettiyhteys";
			this.sokettiyhteys.Size = new System.Drawing.Size(254, 17);
			this.sokettiyhteys.TabIndex = 12;
			this.sokettiyhteys.TabStop = true;
			this.sokettiyhteys.Text = "Taginumero ja aika kellotapahtumana TCP/IP:llä";
			this.sokettiyhteys.UseVisualStyleBackColor = true;
			this.sokettiyhteys.CheckedChanged += new System.EventHandler(this.Vaihtoehdot_3);
			// 
			// LISTANKOKO
			// 
			this.LISTANKOKO.AcceptsReturn = true;
			this.LISTANKOKO.Location = new System.Drawing.Point(153, 327);
			this.LISTANKOKO.Name = "LISTANKOKO";
			this.LISTANKOKO.Size = new System.Drawing.Size(25, 20);
			this.LISTANKOKO.TabIndex = 17;
			this.LISTANKOKO.Text = "5";
			// 
			// TESTAA
			// 
			this.TESTAA.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.TESTAA.Location = new System.Drawing.Point(277, 298);
			this.TESTAA.Name = "TESTAA";
			this.TESTAA.Size = new System.Drawing.Size(76, 50);
			this.TESTAA.TabIndex = 18;
			this.TESTAA.Text = "Näytä lista";
			this.TESTAA.UseVisualStyleBackColor = true;
			this.TESTAA.Click += new System.EventHandler(this.testaa);
			// 
			// ASETA
			// 
			this.ASETA.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.ASETA.Location = new System.Drawing.Point(4, 326);
			this.ASETA.Name = "ASETA";
			this.ASETA.Size = new System.Drawing.Size(142, 23);
			this.ASETA.TabIndex = 19;
			this.ASETA.Text = "Aseta muistilistan koko";
			this.ASETA.UseVisualStyleBackColor = true;
			this.ASETA.Click += new System.EventHandler(this.aseta_listan_koko);
			// 
			// tyhjaa
			// 
			this.tyhjaa.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.tyhjaa.Location = new System.Drawing.Point(188, 325);
			this.tyhjaa.Name = "tyhjaa";
			this.tyhjaa.Size = new System.Drawing.Size(76, 23);
			this.tyhjaa.TabIndex = 21;
			this.tyhjaa.Text = "Tyhjää lista";
			this.tyhjaa.UseVisualStyleBackColor = true;
			this.tyhjaa.Click += new System.EventHandler(this.tyhjaa_lista);
			// 
			// tamaPC
			// 
			this.tamaPC.Location = new System.Drawing.Point(277, 399);
			this.tamaPC.Name = "tamaPC";
			this.tamaPC.ReadOnly = true;
			this.tamaPC.Size = new System.Drawing.Size(76, 20);
			this.tamaPC.TabIndex = 22;
			// 
			// textBox1
			// 
			this.textBox1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
			this.textBox1.Location = new System.Drawing.Point(562, 393);
			this.textBox1.Name = "textBox1";
			this.textBox1.ReadOnly = true;
			this.textBox1.Size = new System.Drawing.Size(106, 20);
			this.textBox1.TabIndex = 23;
			this.textBox1.Text = "ver 17.10.2021/ABC";
			// 
			// laheta_rivi
			// 
			this.laheta_rivi.Location = new System.Drawing.Point(4, 298);
			this.laheta_rivi.Name = "laheta_rivi";
			this.laheta_rivi.Size = new System.Drawing.Size(142, 23);
			this.laheta_rivi.TabIndex = 24;
			this.laheta_rivi.Text = "Lähetä valittu nykyajalla";
			this.laheta_rivi.UseVisualStyleBackColor = true;
			this.laheta_rivi.Click += new System.EventHandler(this.send_line);
			// 
			// poista_rivi
			// 
			this.poista_rivi.Location = new System.Drawing.Point(188, 298);
			this.poista_rivi.Name = "poista_rivi";
			this.poista_rivi.Size = new System.Drawing.Size(76, 23);
			this.poista_rivi.TabIndex = 25;
			this.poista_rivi.Text = "Poista valittu";
			this.poista_rivi.UseVisualStyleBackColor = true;
			this.poista_rivi.Click += new System.EventHandler(this.poista_tama_tagi);
			// 
			// tilanne
			// 
			this.tilanne.Location = new System.Drawing.Point(277, 423);
			this.tilanne.Name = "tilanne";
			this.tilanne.ReadOnly = true;
			this.tilanne.Size = new System.Drawing.Size(76, 20);
			this.tilanne.TabIndex = 26;
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Location = new System.Drawing.Point(4, 360);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(109, 13);
			this.label1.TabIndex = 27;
			this.label1.Text = "Tunnistin säilyy listalla";
			// 
			// AIKARAJA
			// 
			this.AIKARAJA.AcceptsReturn = true;
			this.AIKARAJA.Location = new System.Drawing.Point(119, 357);
			this.AIKARAJA.Name = "AIKARAJA";
			this.AIKARAJA.Size = new System.Drawing.Size(25, 20);
			this.AIKARAJA.TabIndex = 28;
			this.AIKARAJA.Text = "10";
			// 
			// label2
			// 
			this.label2.AutoSize = true;
			this.label2.Location = new System.Drawing.Point(153, 360);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(47, 13);
			this.label2.TabIndex = 29;
			this.label2.Text = "sekuntia";
			// 
			// aikakanavat
			// 
			this.aikakanavat.AcceptsReturn = true;
			this.aikakanavat.Location = new System.Drawing.Point(627, 298);
			this.aikakanavat.MaxLength = 5;
			this.aikakanavat.Name = "aikakanavat";
			this.aikakanavat.Size = new System.Drawing.Size(41, 20);
			this.aikakanavat.TabIndex = 30;
			this.aikakanavat.Text = "IIII";
			// 
			// label3
			// 
			this.label3.AutoSize = true;
			this.label3.Location = new System.Drawing.Point(366, 302);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(250, 13);
			this.label3.TabIndex = 31;
			this.label3.Text = "Neljän antennin aikakanavakoodit, oletus kaikissa I";
			// 
			// button1
			// 
			this.button1.ImageAlign = System.Drawing.ContentAlignment.BottomLeft;
			this.button1.Location = new System.Drawing.Point(561, 329);
			this.button1.Name = "button1";
			this.button1.Size = new System.Drawing.Size(106, 23);
			this.button1.TabIndex = 32;
			this.button1.Text = "Ota käyttöön";
			this.button1.UseVisualStyleBackColor = true;
			this.button1.Click += new System.EventHandler(this.ota_kayttoon);
			// 
			// bitti_maski
			// 
			this.bitti_maski.AutoSize = true;
			this.bitti_maski.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.bitti_maski.ImageAlign = System.Drawing.ContentAlignment.BottomLeft;
			this.bitti_maski.Location = new System.Drawing.Point(369, 319);
			this.bitti_maski.Name = "bitti_maski";
			this.bitti_maski.Size = new System.Drawing.Size(170, 17);
			this.bitti_maski.TabIndex = 33;
			this.bitti_maski.Text = "Käytä 16 bitin lukuna (0-65535)";
			this.bitti_maski.UseVisualStyleBackColor = true;
			this.bitti_maski.CheckedChanged += new System.EventHandler(this.merkkaa_vaihtuminen);
			// 
			// koodaus_tapa
			// 
			this.koodaus_tapa.AutoSize = true;
			this.koodaus_tapa.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.koodaus_tapa.ImageAlign = System.Drawing.ContentAlignment.BottomLeft;
			this.koodaus_tapa.Location = new System.Drawing.Point(369, 338);
			this.koodaus_tapa.Name = "koodaus_tapa";
			this.koodaus_tapa.Size = new System.Drawing.Size(157, 17);
			this.koodaus_tapa.TabIndex = 34;
			this.koodaus_tapa.Text = "Sirunumero on BCD-koodina";
			this.koodaus_tapa.UseVisualStyleBackColor = true;
			this.koodaus_tapa.CheckedChanged += new System.EventHandler(this.merkkaa_vaihtuminen);

			// 
			// PaaIkkuna
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.SystemColors.Control;
			this.CancelButton = this.stoppi;
			this.ClientSize = new System.Drawing.Size(676, 450);
			this.Controls.Add(this.koodaus_tapa);
			this.Controls.Add(this.bitti_maski);
			this.Controls.Add(this.button1);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.aikakanavat);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.AIKARAJA);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.tilanne);
			this.Controls.Add(this.poista_rivi);
			this.Controls.Add(this.laheta_rivi);
			this.Controls.Add(this.textBox1);
			this.Controls.Add(this.tamaPC);
			this.Controls.Add(this.tyhjaa);
			this.Controls.Add(this.ASETA);
			this.Controls.Add(this.TESTAA);
			this.Controls.Add(this.LISTANKOKO);
			this.Controls.Add(this.sokettiyhteys);
			this.Controls.Add(this.tagi_ja_aika);
			this.Controls.Add(this.vain_tagi);
			this.Controls.Add(this.ip_osoite);
			this.Controls.Add(this.ryske_logo);
			this.Controls.Add(this.suljeyhteys);
			this.Controls.Add(this.Avaasocket);
			this.Controls.Add(this.stoppi);
			this.Controls.Add(this.tagiluku);
			this.Controls.Add(this.etsi_nappi);
			this.Controls.Add(this.EX_LISTA);
			this.Controls.Add(this.menuStrip1);
			this.Cursor = System.Windows.Forms.Cursors.Default;
			this.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MainMenuStrip = this.menuStrip1;
			this.Name = "PaaIkkuna";
			this.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Text = "ImpinjListener";
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.OnFormClosing);

			this.menuStrip1.ResumeLayout(false);
			this.menuStrip1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.ryske_logo)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

	}
}
