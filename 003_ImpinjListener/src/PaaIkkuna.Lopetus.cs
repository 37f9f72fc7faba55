/*
 * Saves the window's settings to ImpinjListener.ini in the current working directory, either from
 * the menu exit command or when the window closes. Both handlers write the same seven keys to the
 * "Impinj" section: the three text boxes and the channel codes as typed, the mode number, and the
 * two check boxes as "1" or "0". The constructor reads these keys back, so a changed key name or
 * format here must change there too. Closing asks for confirmation first and stops the reader only
 * after a Yes.
 */
using System;
using System.Windows.Forms;
using System.IO;		// tiedostojen käsittelylle

using Impinj.OctaneSdk;
using OctaneSdkUseCases;

namespace ImpinjListener
{
	public partial class PaaIkkuna
	{
		/// <summary>
		/// Talletetaan asetukset INI-tiedostoon ja lopetetaan
		/// </summary>
		public void Poistu( object sender, System.EventArgs e)
		{
			// The path depends on the working directory at exit, not on where the executable lies,
			// so it matches the file the constructor read only when both run from the same
			// directory.
			string tiedosto_hakemitoon = Directory.GetCurrentDirectory() + "\\ImpinjListener.ini";

			string uusi_oletus = ip_osoite.Text;
			WritePrivateProfileString("Impinj", "IP", uusi_oletus, tiedosto_hakemitoon);

			uusi_oletus = LISTANKOKO.Text;
			WritePrivateProfileString("Impinj", "listankoko", uusi_oletus, tiedosto_hakemitoon);

			uusi_oletus = AIKARAJA.Text;
			WritePrivateProfileString("Impinj", "aikaraja", uusi_oletus, tiedosto_hakemitoon);

			uusi_oletus = aikakanavat.Text;
			WritePrivateProfileString("Impinj", "aikakanavat", uusi_oletus, tiedosto_hakemitoon);

			// Stores the mode number in effect, 0 to 3, which the constructor maps back to a radio
			// button.
			uusi_oletus = toiminta_tapa.ToString();
			WritePrivateProfileString("Impinj", "rutiini", uusi_oletus, tiedosto_hakemitoon);

			if (bitti_maski.Checked)					// 16 bitin maski
				WritePrivateProfileString("Impinj", "maskaus", "1", tiedosto_hakemitoon);
			else
				WritePrivateProfileString("Impinj", "maskaus", "0", tiedosto_hakemitoon);

			if (koodaus_tapa.Checked)					// sirunumero BCD-numerona
				WritePrivateProfileString("Impinj", "tulkinta", "1", tiedosto_hakemitoon);
			else
				WritePrivateProfileString("Impinj", "tulkinta", "0", tiedosto_hakemitoon);


			// Application.Exit raises FormClosing on the open form, so OnFormClosing still asks
			// for confirmation, and a No there cancels the exit.
			System.Windows.Forms.Application.Exit();
		}

		/// <summary>
		/// Suljetaan lukija ja talletetaan asetukset INI-tiedostoon
		/// </summary>
		private void OnFormClosing(object sender, FormClosingEventArgs e)
		{
			const string message = "Haluatko varmasti lopettaa lukemisen ?";
			const string caption = "Homman lopetus";
			var result = MessageBox.Show(message, caption, MessageBoxButtons.YesNo);

			if (result == DialogResult.No)
			{
				// Cancelling keeps the window open and skips both the reader stop and the settings
				// write below.
				e.Cancel = true;		// Älä sulje koko sovellusta
				return;
			}

			// Reached only after a Yes, so declining leaves the reader running.
			Program.Lukijan_lopetus();

			string tiedosto_hakemitoon = Directory.GetCurrentDirectory() + "\\ImpinjListener.ini";

			string uusi_oletus = ip_osoite.Text;
			WritePrivateProfileString("Impinj", "IP", uusi_oletus, tiedosto_hakemitoon);

			uusi_oletus = LISTANKOKO.Text;
			WritePrivateProfileString("Impinj", "listankoko", uusi_oletus, tiedosto_hakemitoon);

			uusi_oletus = AIKARAJA.Text;
			WritePrivateProfileString("Impinj", "aikaraja", uusi_oletus, tiedosto_hakemitoon);

			uusi_oletus = aikakanavat.Text;
			WritePrivateProfileString("Impinj", "aikakanavat", uusi_oletus, tiedosto_hakemitoon);

			uusi_oletus = toiminta_tapa.ToString();
			WritePrivateProfileString("Impinj", "rutiini", uusi_oletus, tiedosto_hakemitoon);

			if (bitti_maski.Checked)					// 16 bitin maski
				WritePrivateProfileString("Impinj", "maskaus", "1", tiedosto_hakemitoon);
			else
				WritePrivateProfileString("Impinj", "maskaus", "0", tiedosto_hakemitoon);

			if (koodaus_tapa.Checked)					// sirunumero BCD-numerona
				WritePrivateProfileString("Impinj", "tulkinta", "1", tiedosto_hakemitoon);
			else
				WritePrivateProfileString("Impinj", "tulkinta", "0", tiedosto_hakemitoon);
		}
	}
}
