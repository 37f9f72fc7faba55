/*
 * Loads saved settings into the window at startup and handles the controls that choose how read
 * tags reach ExTime, find the running ExTime process, and show or reset the memory list of recent
 * tags. The constructor reads ImpinjListener.ini into the text boxes and into static fields that
 * the tag-read handler uses (time limit, four channel codes, mask and BCD flags, mode), and sizes
 * the list from the saved length. Finding ExTime stores its process and posts the current time of
 * day to its main window; the mode handlers repeat that search when no process is known yet. The
 * list display writes rows as "number; count aika:..." which the row send and delete handlers
 * parse back.
 */
using System;
using System.Windows.Forms;
using System.IO;		// tiedostojen käsittelylle

using System.Diagnostics;
using System.Linq;
using System.Net;
using System.Net.Sockets;

using Impinj.OctaneSdk;
using OctaneSdkUseCases;

namespace ImpinjListener
{
	public partial class PaaIkkuna
	{
		/// <summary>
		/// Haetaan INI-tiedostosta kokoonpanotiedot lukijan, vaihtoehtojen ja listan anoalle
		/// </summary>
		public PaaIkkuna()
		{
			// The controls must exist before INI values can be put into them.
			InitializeComponent();

			// Kun EXTime käynnissä, testaa yhteys ExTimeen ja käytä yhteyttä

			Etsi(0, EventArgs.Empty);

			string tiedosto_hakemitoon = Directory.GetCurrentDirectory() + "\\ImpinjListener.ini";

			System.Text.StringBuilder puskuri = new System.Text.StringBuilder(260);
			// The 260-character buffer is reused for every key; a missing key yields the default
			// given in the call.
			GetPrivateProfileString("Impinj", "IP", "192.168.1.100", puskuri, (uint) puskuri.Capacity, tiedosto_hakemitoon);
			ip_osoite.Text = puskuri.ToString();

			GetPrivateProfileString("Impinj", "listankoko", "32", puskuri, (uint) puskuri.Capacity, tiedosto_hakemitoon);
			LISTANKOKO.Text = puskuri.ToString();

			// Allocates the list afresh; int.Parse throws if the saved length is not a plain
			// integer.
			kl.alusta(int.Parse(LISTANKOKO.Text));

			GetPrivateProfileString("Impinj", "aikaraja", "5", puskuri, (uint) puskuri.Capacity, tiedosto_hakemitoon);
			AIKARAJA.Text = puskuri.ToString();
			// Seconds within which repeat reads of the same tag are ignored by the list.
			aikaraja = ulong.Parse(AIKARAJA.Text) ;

			GetPrivateProfileString("Impinj", "aikakanavat", "IIII", puskuri, (uint) puskuri.Capacity, tiedosto_hakemitoon);
			aikakanavat.Text = puskuri.ToString();
			// Each character's code becomes the channel code for antennas 1 to 4, so the text
			// needs at least four characters or indexing throws; a fifth character is ignored.
			kanava1 = (byte) aikakanavat.Text[0];
			kanava2 = (byte) aikakanavat.Text[1];
			kanava3 = (byte) aikakanavat.Text[2];
			kanava4 = (byte) aikakanavat.Text[3];

			GetPrivateProfileString("Impinj", "maskaus", "1", puskuri, (uint) puskuri.Capacity, tiedosto_hakemitoon);

			// Sirunumerosta voidaan käyttää vain 16 alinta bittiä

			if (int.Parse(puskuri.ToString()) == 0)		
				bitti_maski.Checked = false;
			else
				bitti_maski.Checked = true;

			// The static flags copy the boxes only here and in the Ota käyttöön handler, so later
			// box changes take effect only after that button.
			maskaa_numero = bitti_maski.Checked;				// tagille numerorajaus 65535


			GetPrivateProfileString("Impinj", "tulkinta", "0", puskuri, (uint) puskuri.Capacity, tiedosto_hakemitoon);

			// Sirunumero tulkitaan heksadesimaalilukuna (0) tai BCD-numerona (1)

			if (int.Parse(puskuri.ToString()) == 0)		
				koodaus_tapa.Checked = false;
			else
				koodaus_tapa.Checked = true;

			koodaus_muoto = koodaus_tapa.Checked;				// sirunumero BCD-numerona


			GetPrivateProfileString("Impinj", "rutiini", "0", puskuri, (uint) puskuri.Capacity, tiedosto_hakemitoon);

			// Setting a radio button fires its CheckedChanged handler, which sets toiminta_tapa
			// and may search for ExTime; any saved value other than 2 or 3 ends up as mode 1,
			// since the mode-1 handler sets it when the button changes.
			toiminta_tapa = int.Parse(puskuri.ToString());
			switch(toiminta_tapa)
			{
				case 1:
					vain_tagi.Checked = true;
					break;

				case 2:
					tagi_ja_aika.Checked = true;
					break;

				case 3:
					sokettiyhteys.Checked = true;
					break;

				default:
					vain_tagi.Checked = true;
					break;
			}

			nimea_tamaPC();

			// Disabled until a mask or BCD box changes, because the values just loaded are already
			// in effect.
			button1.Enabled=false;
		}

		/// <summary>
		/// Järjestelyaikalaitteen lukemalla tuleva taginumeron käyttötapa
		/// </summary>
		public void Vaihtoehdot_1( object sender, EventArgs e)
		{
			// The handler is bound to three events, so the mode check keeps the message and the
			// search from repeating once mode 1 is set.
			if (vain_tagi.Checked && (toiminta_tapa != 1) )
			{
				toiminta_tapa = 1;

				EX_LISTA.Items.Add("ExTimelle vain taginumero");

				if(ExTime_ohjelma == null)
				{
					Process[] ExTimet = Process.GetProcessesByName("ExTime");

					// With several ExTime processes none is stored, and with none nothing is shown
					// here; the reminder below covers both cases.
					if(ExTimet.Count() == 1)
					{
						ExTime_ohjelma = ExTimet[0];

						kelloaika_ExTimelle();

						MessageBox.Show("ExTime löytyi, yhteys rakennettu", "ExTime");
					}
					else
					{
						if(ExTimet.Count() > 1)
						{
							MessageBox.Show("ExTime käynnistetty monta kertaa", "ExTime ongelmia");
						}
					}
				}

				if(ExTime_ohjelma == null)
				{
					EX_LISTA.Items.Add("Muista käynnistää ExTime ja hakea yhteys");
				}
			}
		}

		/// <summary>
		/// Järjestelyaikalaitteen lukemalta lähetetyn aika + taginumeron käyttötapa
		/// </summary>
		public void Vaihtoehdot_2( object sender, EventArgs e)
		{
			if (tagi_ja_aika.Checked )
			{
				toiminta_tapa = 2;
				EX_LISTA.Items.Add("ExTimelle lukijan aika sekä taginumero");

				if(ExTime_ohjelma == null)
				{
					Process[] ExTimet = Process.GetProcessesByName("ExTime");

					if(ExTimet.Count() == 1)
					{
						ExTime_ohjelma = ExTimet[0];

						kelloaika_ExTimelle();

						MessageBox.Show("ExTime löytyi, yhteys rakennettu", "ExTime");
					}
					else
					{
						if(ExTimet.Count() > 1)
						{
							MessageBox.Show("ExTime käynnistetty monta kertaa", "ExTime ongelmia");
						}
					}
				}

				if(ExTime_ohjelma == null)
				{
					EX_LISTA.Items.Add("Muista käynnistää ExTime ja hakea yhteys");
				}
			}
		}

		/// <summary>
		/// Taginumero ja aika lähetetään ExTimeen kellosanomana TCP/IP-yhteydellä
		/// </summary>
		public void Vaihtoehdot_3( object sender, EventArgs e)
		{
			if ( sokettiyhteys.Checked )
			{
				toiminta_tapa = 3;
				EX_LISTA.Items.Add("ExTimelle kellosanoma TCP/IP:llä");

				// Only the mode is recorded here; the socket itself comes from the
				// connection-accepting handler.
				if(Ex_client != null)
				{
					EX_LISTA.Items.Add("Avaa ExTimessä tämä lukija");
				}
			}
		}

		/// <summary>
		/// Etsitään käynnissä oleva ExTime-ohjelma
		/// </summary>
		public void Etsi( object sender, EventArgs e)
		{
			int ExTime_maara;

			Process[] ExTimet = Process.GetProcessesByName("ExTime");

			ExTime_maara=ExTimet.Count();

			// Only a single process is kept; with zero or several, ExTime_ohjelma keeps whatever
			// it held before.
			if(ExTime_maara == 1)
			{
				ExTime_ohjelma = ExTimet[0];

				kelloaika_ExTimelle();

				EX_LISTA.Items.Add("ExTime löytyi, yhteys rakennettu");
				return;
			}

			if(ExTime_maara > 1)
			{
				MessageBox.Show("ExTime on käynnistetty monta kertaa", "ExTime ongelmia");
				return;
			}

			// muutoin 0 ExTimeä

			if(ExTime_maara < 1)
			{
				MessageBox.Show("ExTimeä ei ole käynnistetty tällä koneella", "ExTime ongelmia");
			}
		}

		/// <summary>
		/// Lähetetään ExTimelle nykyinen kelloaika millisekunteina keskiyöstä
		/// </summary>
		public void kelloaika_ExTimelle()
		{
			byte tietueen_koodi = 73;
			int kelloaika;				// millisekunteina keskiyöstä

			System.DateTime nyt = System.DateTime.Now;
			System.DateTime keskiyo = System.DateTime.Today;

			// Ticks are 100 ns, so dividing by 10000 gives milliseconds since midnight, e.g.
			// 10:00:00.000 gives 36000000.
			kelloaika = (int)((nyt.ToBinary() - keskiyo.ToBinary()) / 10000 );

			// The record code sits in the upper 16 bits of wParam (73 << 16 = 4784128) and the
			// time in lParam; callers set ExTime_ohjelma before calling.
			PostMessage( ExTime_ohjelma.MainWindowHandle,
					   32893,
					   (uint) (tietueen_koodi<<16),
					   (uint) kelloaika
					   );
		}

		/// <summary>
		/// Asetetaan muistilistan pituus
		/// </summary>
		public void aseta_listan_koko( object sender, EventArgs e)
		{
			int listan_koko;

			// int.Parse throws on non-numeric text; on success alusta discards every stored tag,
			// not only the excess.
			listan_koko = int.Parse(LISTANKOKO.Text);

			kl.alusta(listan_koko);

			// lista (taulussa) jaksottuu listapituuden mukaisiksi jaksoiksi (loopeiksi)
		}

		/// <summary>
		/// Tyhjennetään muistilistan sisältö
		/// </summary>
		public void tyhjaa_lista( object sender, EventArgs e)
		{
			// Zeroes the slots and restarts filling from slot 0 while keeping the current length.
			kl.tyhjaa();
		}

		/// <summary>
		/// Näytetään muistilistan sisältö
		/// </summary>
		public void testaa( object sender, EventArgs e)
		{
			int paikkoja;
			int tunnit, minuutit, sekunnit, millisekunnit;

			uint nro;
			uint kpl;
			ulong stamp;				// aika
			ulong kesto;				

			// Only filled slots are walked; slots cleared by a delete hold number 0 and are
			// skipped below.
			paikkoja = kl.loppupaikka;
			// Re-reading the limit here also changes the duplicate filter applied to new reads.
			aikaraja = ulong.Parse(AIKARAJA.Text);

			EX_LISTA.Items.Clear();

			for(int i=0; i<paikkoja; i++)
			{
				nro = kl.anna_numero(i);

				if (nro != 0)
				{
					kpl = kl.anna_esiintymat(i);
					stamp = kl.anna_aika(i);

					// ajan lasku millisekunteina

					millisekunnit = (int) stamp % 1000;
					// Example: stamp 3723456 gives 456 ms and 3723 s, so 1 hour, 62 - 60 = 2
					// minutes and 3 seconds, shown as 01:02:03,456.
					ulong sekunteina = stamp / 1000;

					tunnit = (int) sekunteina / (60 * 60);
					minuutit = (int) sekunteina / 60;
					minuutit = minuutit - (60*tunnit);
					sekunnit = (int) sekunteina % 60;
				
					kesto = kl.anna_kesto(i);		// sekunteina

					string aikateksti = string.Format("{0:d2}:{1:d2}:{2:d2},{3:d3} {4} sek", tunnit, minuutit, sekunnit, millisekunnit, kesto);
					
					// The number before the first ';' is what the row send and delete handlers
					// parse back.
					EX_LISTA.Items.Add(nro.ToString() + "; " + kpl.ToString() + " aika:" + aikateksti);
				}
			}
		}
		
		/// <summary>
		/// Haetaan tämän koneen IP-osoitteet
		/// </summary>
		public void nimea_tamaPC()
		{
			string hostName = Dns.GetHostName();
			IPAddress[] taman_ipPC = Dns.GetHostAddresses(hostName);

			// IPv6 addresses go to the list; each other address overwrites the box, so the last
			// one listed is shown.
			foreach (IPAddress osoite in taman_ipPC)
			{
				if (osoite.AddressFamily == AddressFamily.InterNetworkV6)
					EX_LISTA.Items.Add(osoite.ToString());

				else
					tamaPC.Text = osoite.ToString();
			}
		}

		public void tamanPC_TCPIP( object sender, EventArgs e)
		{
			string hostName = Dns.GetHostName();
			IPAddress[] taman_ip_joukko = Dns.GetHostAddresses(hostName);

			// Takes the second address the lookup returns, which throws when there is only one.
			tamaPC.Text = taman_ip_joukko[1].ToString();
		}
	}
}
