using System;
using System.Windows.Forms;

using Impinj.OctaneSdk;
using ImpinjListener;

namespace OctaneSdkUseCases
{
	/// <summary>
	/// Ohjelman käynnistys ja UHF-lukijan käsittely
	/// </summary>
	public static class Program
	{
		public static string READER_HOSTNAME;		// lukijan osoite pääikkunasta

		static ImpinjReader lukija = new ImpinjReader();

		[STAThread]
		static void Main()
		{
			Application.EnableVisualStyles();
			Application.Run(new PaaIkkuna());
		}

		/// <summary>
		/// Yhdistetään lukijaan ja aloitetaan tagien raportointi
		/// </summary>
		public static void Lukijan_ohjelma()
		{
			try
			{
				lukija.Connect(READER_HOSTNAME);

				Settings asetukset = lukija.QueryDefaultSettings();
				asetukset.Report.IncludeAntennaPortNumber = true;	// antennikanava
				asetukset.Report.IncludeLastSeenTime = true;		// viimeisin näkemisaika
				lukija.ApplySettings(asetukset);

				lukija.TagsReported -= PaaIkkuna.Luku_tapahtui;
				lukija.TagsReported += PaaIkkuna.Luku_tapahtui;
				lukija.Start();
			}
			catch (OctaneSdkException e)
			{
				MessageBox.Show(e.Message, "Exception:");
			}
		}

		/// <summary>
		/// Lopetetaan luku ja suljetaan yhteys lukijaan
		/// </summary>
		public static void Lukijan_lopetus()
		{
			if (!lukija.IsConnected)
				return;

			lukija.Stop();
			lukija.Disconnect();
		}
	}
}
