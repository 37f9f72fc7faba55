using System;
using System.Windows.Forms;

using System.Runtime.InteropServices;
using System.Diagnostics;
using System.Threading;

// Socket-alustukset
using System.Net;
using System.Net.Sockets;
using System.Text;

using System.Linq;      // Count-funktioon tarvitakan

using Impinj.OctaneSdk;
using OctaneSdkUseCases;

namespace ImpinjListener
{
	public partial class PaaIkkuna : System.Windows.Forms.Form
	{
		static private Process ExTime_ohjelma=null;
		static private int toiminta_tapa=0;		// 0 = ei valintaa, 1 = vain taginumero, 2 = taginumero ja aika, 3 = TCP/IP

		// Aikakanavakoodit

		static private ulong aikaraja;		// sekunteina

		static private byte kanava2;		// kanavakoodit
		static private byte kanava1;		// kanavakoodit
		static private byte kanava3;		// kanavakoodit
		static private byte kanava4;		// kanavakoodit

		static private uint ISOLUKU = uint.MaxValue;	// 2^32-1

		static private bool maskaa_numero;			// nollaa biteistä 16 ylintä
		static private bool koodaus_muoto;			// Sirujen numero käsitellään BCD:nä

		// Socket-palvelin alustukset

		static private Socket Ex_client=null;

		// Luettujen tunnistimien muistilista

		static private kiertolista kl = new kiertolista(32);

		/// <summary>
		/// Viestien lähetys ExTime-ohjelman ikkunaan
		/// </summary>
		[DllImport( "user32.dll", EntryPoint = "PostMessage" )]
		private static extern bool
		PostMessage( IntPtr hWnd, uint Msg,	uint wParam, uint lParam );

		/// <summary>
		/// Haetaan muuttujat INI-tiedostosta
		/// </summary>
		[DllImport( "kernel32.dll", EntryPoint = "GetPrivateProfileString", CharSet = CharSet.Unicode )]
		private static extern uint
		GetPrivateProfileString(
			  string lohko			// section name
			, string label			// key name
			, string oletus			// default string
			, System.Text.StringBuilder tulos	// destination buffer
			, uint pituus		// size of destination buffer
			, string tiedosto		// initialization file name
			);
		// https://msdn.microsoft.com/en-us/library/ms724353(v=vs.85).aspx
		// https://www.pinvoke.net/default.aspx/kernel32.getprivateprofilestring

		/// <summary>
		/// Talletetaan muuttujat INI-tiedostoon
		/// </summary>
		[DllImport( "kernel32.dll", EntryPoint = "WritePrivateProfileString", CharSet = CharSet.Unicode )]
		private static extern uint
		WritePrivateProfileString(
			  string lohko			// section name
			, string label			// key name
			, string uusi_oletus	// new default string
			, string tiedosto		// ini-file name
			);

		/// <summary>
		/// Varsinainen datan luku, mahdollisten erillisten vaihtoehtojen mukaisesti
		/// </summary>
		public static void Luku_tapahtui( ImpinjReader sender, TagReport report )
		{
			// One day in microseconds: 24 × 3600 × 1,000,000 = 86,400,000,000.
			ulong modulo = 24UL * 3600 * 1000000;			// vuorokausi mikrosekunteina

			try
			{
				ulong taginaika;		// viimeisin näkemisaika millisekunteina keskiyöstä
				ulong T_epc;			// tagin koodista laskettu numero
				uint ulos;				// tagin lähetettävä numero (16 tai 32 bittiä voi suodattaa)
				int kanavan_numero;		// antennikanavan numero 1 - 4
				byte kanavan_koodi;

				for (int i = 0; i < report.Tags.Count; i++)
				{
					string epcstring = report.Tags[i].Epc.ToHexString();

					if(koodaus_muoto)
						T_epc = tagin_numero(epcstring);
					else
						T_epc = tagin_numero_hexana(epcstring);

					// Keeps the low 16 bits, e.g. 0x1F4A3 becomes 0xF4A3 = 62627.
					if(maskaa_numero)
						ulos = (uint) (0xFFFF & T_epc);		// 0-65535
					else
						ulos = (uint) T_epc;

					taginaika = (ulong) report.Tags[i].LastSeenTime.Utc;	// viimeisin näkemisaika mikrosekunteina
					// Utc counts microseconds from the Unix epoch, which began at midnight UTC, so
					// the remainder is time since UTC midnight. After /1000 the value is at most
					// 86,399,999 ms, which fits the 32-bit message parameter.
					taginaika = taginaika % modulo;						// jäljelle jää aika (mikrosekunteina) joka seuraa 00:00:00.0000 hetkestä
					taginaika = taginaika / 1000;							// millisekunteina keskiyöstä
		
					// The dedup uses the number after masking, so tags with the same low 16 bits
					// share one entry. The read is recorded here even if it cannot be delivered
					// below, so it is not resent within the time limit.
					if( ! kl.onko_tama( ulos, taginaika ) )
					{	// toistuvat luvut aikarajan sisällä ohitetaan

						// vain taginumero sekä antennin aikakanavakoodi

						if(toiminta_tapa == 1)
						{
							if(ExTime_ohjelma == null)	// turha kokeilla, jos ei ole ohjelmaa
								continue;

							// 'I' stays when the report carries no antenna port or the port is
							// outside 1-4.
							kanavan_koodi = 73;		// 'I'

							if(report.Tags[i].IsAntennaPortNumberPresent)
							{
								kanavan_numero = report.Tags[i].AntennaPortNumber;

								switch(kanavan_numero)
								{
									case 1:
										kanavan_koodi = kanava1;
										break;
									case 2:
										kanavan_koodi = kanava2;
										break;
									case 3:
										kanavan_koodi = kanava3;
										break;
									case 4:
										kanavan_koodi = kanava4;
										break;
								}
							}

							// The message numbers 32893-32895 and the parameter order must match
							// what the receiving window reads.
							PostMessage( ExTime_ohjelma.MainWindowHandle,	// tarvitaan ExTime-ohjelma
										 32894,							// vain taginumero
										 kanavan_koodi,			// aikakanavan koodi
										 ulos);					// tagin numero

						}

						// vain taginumero ja aika lukulaitteen aikaleimasta
						if(toiminta_tapa == 2)
						{
							if(ExTime_ohjelma == null)	// turha kokeilla
								continue;

							PostMessage( ExTime_ohjelma.MainWindowHandle,	// ExTime ohjelma			
										 32895,							// taginumero ja aika
										 (uint) taginaika,			// WPARAM = aika millisekunteina keskiyöstä
										 ulos);					// LPARAM = tagin numero
						}

						if(toiminta_tapa == 3)
						{
							if(Ex_client == null)	// ilman aitoa lähetystä
								continue;

							// "IMP-3198036343; 86400000\n"

							string lahete_sanoma = string.Format("IMP-{0}; {1}\n", ulos, taginaika);

							Byte[] lahete_paketti = Encoding.UTF8.GetBytes(lahete_sanoma);
							Ex_client.Send(lahete_paketti, 0, lahete_paketti.Length, SocketFlags.None);
						}
					}
				}
			}
			catch (System.Exception ex)
			{
                // Any failure, such as Send on a closed socket, stops processing of the remaining
                // tags in this report.
                MessageBox.Show(ex.Message,"Exception:");
            }
		}

		/// <summary>
		/// Reads the hex text as decimal digits. '0'-'9' count as themselves, 'A'-'F' count as 0,
		/// and characters below '0' are skipped, e.g. "12A4" gives 1204. A number past 2^32-1 gives 0.
		/// </summary>
		static uint tagin_numero( string lukuna )
		{
			int kohta;
			uint numeroarvo;
			ulong luku = 0;		// alustus varoen

			for (kohta = 0; kohta < lukuna.Length; kohta++)
			{
				numeroarvo = lukuna[kohta];				// ascii-arvo

				if(numeroarvo >= 48)
				{
					numeroarvo = numeroarvo - 48;
					if(numeroarvo > 9)		// aakkoset nollaksi
						numeroarvo=0;

					luku *= 10;

					luku = luku + numeroarvo;

					if(luku > ISOLUKU)
						return 0;
				}
			}

			return (uint) luku;
		}

		/// <summary>
		/// Expects upper-case hex: 'A' (65) - 48 - 7 = 10. Each *16 pushes earlier digits out of
		/// the 32-bit value, so only the last eight hex digits remain.
		/// </summary>
		static uint tagin_numero_hexana( string lukuna )
		{
			int kohta;
			uint numeroarvo;
			uint luku = 0;		// alustus varoen

			for (kohta = 0; kohta < lukuna.Length; kohta++)
			{
				numeroarvo = lukuna[kohta];				// ascii-arvo

				if(numeroarvo >= 48)
				{
					numeroarvo = numeroarvo - 48;
					if(numeroarvo > 9)		// A-F -> 10-15
						numeroarvo=numeroarvo-7;

					luku *= 16;

					luku = luku + numeroarvo;

					if(luku > ISOLUKU)
						return 0;
				}
			}

			return luku;
		}

        // Odotetaan, että ExTime ottaa yhteyden lukijalaitteeseen
		public void avaa_yhteys( object sender, EventArgs e)
		{
			if (Ex_client!= null)
			{
				Ex_client.Close();
				EX_LISTA.Items.Add("Aikaisempi yhteys lopetettu");
				Ex_client = null;
				EX_LISTA.Refresh();
			}

			this.UseWaitCursor = true;		// odottamisen ajaksi
			EX_LISTA.Items.Add("Uusi yhteys sallitaan, avaa lukija käyttöön");
			EX_LISTA.Refresh();

			TcpListener ExTime_kuuntelee = new TcpListener(IPAddress.Any, 1444);
			ExTime_kuuntelee.Start();

			while(true)
			{
				if(ExTime_kuuntelee.Pending())
				{
					break;
				}
				else
				{
					Thread.Sleep(5000);
					EX_LISTA.Items.Add("Ei vielä yhteyksiä.. ootellaan toiset 5 sekuntia");
					EX_LISTA.Refresh();

				}
			}

			Ex_client = ExTime_kuuntelee.AcceptSocket();
			EX_LISTA.Items.Add("ExTime on avannut lukijayhteyden");
			this.UseWaitCursor = false;		// odottamisen jälkeen

			// Only the accepted socket stays open; no further client is accepted until this runs
			// again.
			ExTime_kuuntelee.Stop();
		}

		public void sulje_yhteys( object sender, EventArgs e)
		{
			if (Ex_client == null)
			{
				EX_LISTA.Items.Add("ExTime ei ole lukija-yhteydessä");
			}
			else
			{
				Ex_client.Close();
				EX_LISTA.Items.Add("Voit sulkea tämän lukijan ExTimessä");
				Ex_client = null;
			}

			EX_LISTA.Refresh();

		}
		private void merkkaa_vaihtuminen(object sender, EventArgs e)
		{
			// Checkbox changes reach the read handler only after button1 runs ota_kayttoon.
			button1.Enabled=true;
		}

		/// <summary>
		/// Lähetetään valitun rivin tunnistin/ nykyaika
		/// </summary>
		private void send_line( object sender, EventArgs e)
		{
			if (EX_LISTA.SelectedItem == null)
				return;

			string lahetettava = EX_LISTA.SelectedItem.ToString();

			// Rows from testaa start with "number; ". Message rows without ';' are ignored, and a
			// non-numeric prefix makes uint.Parse throw.
			int puolipiste = lahetettava.IndexOf(';',0);
			if (puolipiste < 0)
				return;

			uint lahetysnumero = uint.Parse(lahetettava.Substring(0,puolipiste).Trim());

			switch ( toiminta_tapa )
			{
				// Modes 1 and 2 both send the number-only message, with channel code 0.
				case 1:					// vain numero
					if (ExTime_ohjelma != null)
					{
						PostMessage(ExTime_ohjelma.MainWindowHandle,
							32894,
							0,
							lahetysnumero
									);
					}
					else
					{
						EX_LISTA.Items.Add("ExTime on käynnistämättä");
					}

					break;

				case 2:					// vain numero
					if (ExTime_ohjelma != null)
					{
						PostMessage(ExTime_ohjelma.MainWindowHandle,
							32894,
							0,
							lahetysnumero
									);
					}
					else
					{
						EX_LISTA.Items.Add("ExTime on käynnistämättä");
					}

					break;

				case 3:					// numero ja aika TCP/IP kellosanomat

					if(Ex_client==null)
					{
						EX_LISTA.Items.Add("ExTime ei ole avannut lukijaa");
						return;
					}

					System.DateTime nyt = System.DateTime.Now;
					System.DateTime keskiyo = System.DateTime.Today;

					long kelloaika;
					kelloaika = nyt.ToBinary();
					kelloaika -= keskiyo.ToBinary();
					// Ticks are 100 ns, so /10000 gives milliseconds, e.g. 8 h = 288,000,000,000
					// ticks = 28,800,000 ms. This uses the local clock, while reads use UTC-based
					// reader time.
					kelloaika /= 10000;

					// "IMP-3198036343; 86400000\n"
					string lahete_sanoma = string.Format("IMP-{0}; {1}\n", lahetysnumero, kelloaika);

					Byte[] lahete_paketti = Encoding.UTF8.GetBytes(lahete_sanoma);
					Ex_client.Send(lahete_paketti, 0, lahete_paketti.Length, SocketFlags.None);

					break;

			}
		}

		private void poista_tama_tagi( object sender, EventArgs e)
		{
			if (EX_LISTA.SelectedItem == null)
				return;

			string poistettava = EX_LISTA.SelectedItem.ToString();

			int puolipiste = poistettava.IndexOf(';',0);
			if (puolipiste < 0)
				return;

			uint poistettavanro = uint.Parse(poistettava.Substring(0,puolipiste).Trim());

			// Removing the tag lets its next read be forwarded at once; the click redraws the
			// list.
			kl.poista_tama(poistettavanro);

			TESTAA.PerformClick();
		}

		public void ota_kayttoon( object sender, EventArgs e)
		{
			// Needs at least four characters, or the indexing throws. Only the low byte of each
			// character is kept, and a fifth character is ignored.
			kanava1 = (byte) aikakanavat.Text[0];
			kanava2 = (byte) aikakanavat.Text[1];
			kanava3 = (byte) aikakanavat.Text[2];
			kanava4 = (byte) aikakanavat.Text[3];

			maskaa_numero = bitti_maski.Checked;
			koodaus_muoto = koodaus_tapa.Checked;

			button1.Enabled=false;
		}

		/// <summary>
		/// Kiertävä muistilista luetuista tunnistimista toistuvien lukujen suodatukseen
		/// </summary>
		public class kiertolista
		{
			public int loppupaikka;		// käytössä olevien paikkojen määrä
			private int vanhin;			// seuraava korvattava paikka täydessä listassa
			private int listapituus;
			private uint[] nrot;		// tunnistimet
			private uint[] kplt;		// toistuvat esiintymät
			private ulong[] stamps;		// ensimmäinen näkemisaika
			private ulong[] vikat;		// viimeisin näkemisaika

			public kiertolista( int pituus )
			{
				alusta(pituus);
			}

			public int alusta( int pituus )
			{
				// Each array gets one spare slot beyond pituus. With pituus 0, loppupaikka stays
				// 0, so every read is forwarded.
				nrot = new uint[pituus + 1];
				kplt = new uint[pituus + 1];
				stamps = new ulong[pituus + 1];
				vikat = new ulong[pituus + 1];

				vanhin = 0;
				loppupaikka = 0;
				listapituus = pituus;

				return 0;
			}

			public uint anna_numero( int indeksi )
			{
				if (indeksi >= 0 && indeksi < loppupaikka)
					return nrot[indeksi];

				return 0;
			}

			public uint anna_esiintymat( int indeksi )
			{
				if (indeksi >= 0 && indeksi < loppupaikka)
					return kplt[indeksi];

				return 0;
			}

			/// <summary>
			/// Ensimmäisen ja viimeisimmän näkemisen väli sekunteina
			/// </summary>
			public ulong anna_kesto( int indeksi )
			{
				if (indeksi >= 0 && indeksi < loppupaikka)
					return (vikat[indeksi] - stamps[indeksi]) / 1000;

				return 0;
			}

			public ulong anna_aika( int indeksi )
			{
				if (indeksi >= 0 && indeksi < loppupaikka)
					return stamps[indeksi];

				return 0;
			}

			public void tyhjaa()
			{
				for (int paikka = 0; paikka < listapituus; paikka++)
				{
					nrot[paikka] = 0;
					kplt[paikka] = 0;
					stamps[paikka] = 0;
					vikat[paikka] = 0;
				}

				vanhin = 0;
				loppupaikka = 0;
			}

			/// <summary>
			/// Palauttaa true, jos tunnistin on nähty aikarajan sisällä (tai numero on 0)
			/// </summary>
			public bool onko_tama( uint tama, ulong aika )
			{
				int paikka;
				int vapaa = -1;
				// aikaraja is in seconds and read times are in milliseconds since midnight, e.g. 5
				// s gives 5000 ms.
				ulong raja = 1000UL * PaaIkkuna.aikaraja;		// millisekunteina

				if (tama == 0)
					return true;

				for (paikka = 0; paikka < loppupaikka; paikka++)
				{
					if (tama == nrot[paikka])
					{
						// The last-seen time moves on every repeat read, so the window slides:
						// with a 5 s limit, reads at 0, 3, 6 and 9 s forward only the first. A gap
						// of exactly the limit still counts as a repeat.
						if (aika - vikat[paikka] > raja)
						{
							// aikaraja ylittyi, uusi luku
							kplt[paikka] = 0;
							stamps[paikka] = aika;
							vikat[paikka] = aika;
							return false;
						}

						kplt[paikka]++;
						vikat[paikka] = aika;
						return true;
					}

					// Remembers the last slot that is expired or emptied, as a replacement if the
					// list is full.
					if (aika - vikat[paikka] > raja)
						vapaa = paikka;
					else if (nrot[paikka] < 1)
						vapaa = paikka;
				}

				// When the list is full, a slot found free during the scan is reused first.
				// Otherwise vanhin overwrites slots in turn 0, 1, ... and wraps to 0, which
				// follows insertion order, not read time.
				if (loppupaikka >= listapituus)
				{
					if (vapaa >= 0)
					{
						paikka = vapaa;
					}
					else
					{
						paikka = vanhin;
						vanhin++;
						if (vanhin >= listapituus)
							vanhin = 0;
					}
				}
				else
				{
					paikka = loppupaikka;
					loppupaikka++;
				}

				nrot[paikka] = tama;
				kplt[paikka] = 0;
				stamps[paikka] = aika;
				vikat[paikka] = aika;

				return false;
			}

			public bool poista_tama( uint tama )
			{
				if (tama == 0)
					return true;

				for (int paikka = 0; paikka < loppupaikka; paikka++)
				{
					if (tama == nrot[paikka])
					{
						// The slot keeps its place and loppupaikka does not shrink. onko_tama
						// reuses an emptied slot only once the list is full.
						nrot[paikka] = 0;
						kplt[paikka] = 0;
						stamps[paikka] = 0;
						vikat[paikka] = 0;
						return true;
					}
				}

				return false;
			}
		}
	}
}
