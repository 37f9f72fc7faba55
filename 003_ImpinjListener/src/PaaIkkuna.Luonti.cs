/*
 * Starts and stops the UHF reader after a Yes/No confirmation, using the address typed in the
 * window. Starting hands that address to Program, whose reader routines make the actual connection
 * and stop.
 */
using System;
using System.Windows.Forms;

using Impinj.OctaneSdk;
using OctaneSdkUseCases;

namespace ImpinjListener
{
	public partial class PaaIkkuna
	{
		/// <summary>
		/// Avataan yhteys UHF-lukijalaitteeseen ja käynnistetään tapahtumakäsittelijä
		/// </summary>
		public void Impj_dataluku( object sender, EventArgs e)
		{
			string otsikko;
			var painikkeet = MessageBoxButtons.YesNo;

			otsikko = string.Format("Lukija osoitteessa {0}", ip_osoite.Text);

			// The host name is set before the dialog, so it changes even when the user answers No.
			Program.READER_HOSTNAME = ip_osoite.Text;		// read address from main window
			if (MessageBox.Show("Aloitetaan lukijan käyttö ",otsikko , painikkeet) == DialogResult.Yes)
			{
				EX_LISTA.Items.Add("Käynnistetään lukija" + Program.READER_HOSTNAME);
				Program.Lukijan_ohjelma();
			}
            else
                MessageBox.Show("Lukijaa ei käynnistetty ", otsikko);
        }

		/// <summary>
		/// Suljetaan yhteys UHF-lukijalaitteeseen ja pois tapahtumakäsittelijästä
		/// </summary>
		public void Impj_dataluku_lopetus( object sender, EventArgs e)
		{
			var painikkeet = MessageBoxButtons.YesNo;

			string otsikko = string.Format("Lukija osoitteessa {0}", ip_osoite.Text);

			// A No only shows a notice, and the reader keeps running.
			if (MessageBox.Show("Lopetaanko lukijan käyttö ",otsikko , painikkeet) == DialogResult.Yes)
			{
				Program.Lukijan_lopetus();
			}
            else 
				MessageBox.Show("Homma jatkuu ",otsikko );
        }
	}
}
