/*
 * Tests of the ImpinjListener form PaaIkkuna, reaching private handlers through reflection and
 * reading the results at a UDP socket and a TCP connection. ExTimeFixture is shared by the whole
 * class. It starts the stub process the form looks for and owns the socket that collects what the
 * form posts. Each test instance runs in its own temporary current directory, so
 * ImpinjListener.ini and tags.txt are written and read there by relative path. Parallel runs are
 * turned off for the assembly because the current directory, the environment variable and the
 * socket are process-wide.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using ImpinjListener;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace CSharpTests
{
    /// <summary>Runs the ExTime stand-in (so that PaaIkkuna's start finds it) and hears what it is handed.</summary>
    public sealed class ExTimeFixture : IDisposable
    {
        /// <summary>
        /// Repository root, found once from the test binary's directory and used to locate the stub
        /// executables.
        /// </summary>
        public static readonly string Root = FindRoot();
        public readonly Process ExTime;
        /// <summary>
        /// Bound to port 0, so the OS picks a free loopback port.
        /// </summary>
        public readonly UdpClient Messages;

        public ExTimeFixture()
        {
            // the ExTime stand-in is the process that the form finds by name; the messages
            // PostMessage sends are heard here on a port of the test's own
            Messages = new UdpClient(new IPEndPoint(IPAddress.Loopback, 0));
            // Set in this process before any form exists, so the form sends to the fixture's
            // socket. The child below is given 0 instead of inheriting this value.
            Environment.SetEnvironmentVariable("EXTIME_PORT", ((IPEndPoint)Messages.Client.LocalEndPoint).Port.ToString());
            ExTime = Process.Start(new ProcessStartInfo(Path.Combine(Root, "stubs/ExTime/bin/ExTime")) { UseShellExecute = false, RedirectStandardOutput = true, EnvironmentVariables = { ["EXTIME_PORT"] = "0" } });
            // Next throws SocketException after 2 s of silence, which one test uses to prove
            // nothing more arrives.
            Messages.Client.ReceiveTimeout = 2000;
        }

        /// <summary>
        /// One datagram per call, read as ASCII text.
        /// </summary>
        public string Next() { var from = new IPEndPoint(IPAddress.Any, 0); return Encoding.ASCII.GetString(Messages.Receive(ref from)); }

        /// <summary>
        /// Discards queued datagrams until 200 ms pass without one, then restores the 2 s timeout.
        /// </summary>
        public void Drain() { Messages.Client.ReceiveTimeout = 200; try { while (true) Next(); } catch (SocketException) { } Messages.Client.ReceiveTimeout = 2000; }

        /// <summary>
        /// Kills the stub and closes the socket once the whole class has run.
        /// </summary>
        public void Dispose() { ExTime.Kill(); Messages.Close(); }

        static string FindRoot()
        {
            var d = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (!File.Exists(Path.Combine(d.FullName, "README.md"))) d = d.Parent;
            return d.FullName;
        }
    }

    /// <summary>
    /// xUnit builds one instance per test, so each test gets its own directory.
    /// </summary>
    public class ListenerTests : IClassFixture<ExTimeFixture>, IDisposable
    {
        readonly ExTimeFixture extime;
        readonly string dir = Path.Combine(Path.GetTempPath(), "listener-" + Guid.NewGuid().ToString("N"));
        readonly string oldDir = Environment.CurrentDirectory;

        public ListenerTests(ExTimeFixture extime)
        {
            this.extime = extime;
            Directory.CreateDirectory(dir);
            // The form finds no ini here unless the test writes one.
            Environment.CurrentDirectory = dir;
        }

        /// <summary>
        /// Restores the previous directory before deleting, since the temporary one cannot be
        /// removed while it is current.
        /// </summary>
        public void Dispose() { Environment.CurrentDirectory = oldDir; Directory.Delete(dir, true); }

        /// <summary>
        /// Searches nested containers too; Single throws unless exactly one control has the name.
        /// </summary>
        static T Control<T>(Form f, string name) where T : Control => (T)f.Controls.Find(name, true).Single();

        /// <summary>
        /// Looks up public and private members alike; static ones are invoked with a null target.
        /// </summary>
        static object Call(object target, string name, params object[] args) =>
            typeof(PaaIkkuna).GetMethod(name, BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic)
                .Invoke(target, args);

        [Fact]
        public void StartWithoutIniUsesDefaultsAndSendsTheClockToExTime()
        {
            // Clears messages from earlier tests, so Next reads the one sent by this construction.
            extime.Drain();
            using (var f = new PaaIkkuna())
            {
                Assert.Equal("192.168.1.100", Control<TextBox>(f, "ip_osoite").Text);
                Assert.Equal("32", Control<TextBox>(f, "LISTANKOKO").Text);
                Assert.Equal("5", Control<TextBox>(f, "AIKARAJA").Text);
                Assert.True(Control<CheckBox>(f, "bitti_maski").Checked);
                Assert.False(Control<CheckBox>(f, "koodaus_tapa").Checked);
                Assert.True(Control<RadioButton>(f, "vain_tagi").Checked);
            }
            // ExTime found at the start gets the clock message, code 'I' in the upper word
            string[] m = extime.Next().Split(' ');
            Assert.Equal("32893", m[0]);
            Assert.Equal((73u << 16).ToString(), m[1]);
        }

        [Fact]
        public void SettingsWrittenOnExitAreReadAtTheNextStart()
        {
            // Keys are written lowercase while the form shows them in its own controls, so this
            // checks the mapping from key to control.
            File.WriteAllText("ImpinjListener.ini", "[Impinj]\nIP=10.1.2.3\nlistankoko=7\naikaraja=3\naikakanavat=ABCD\nrutiini=3\nmaskaus=0\ntulkinta=1\n");
            using (var f = new PaaIkkuna())
            {
                Assert.Equal("10.1.2.3", Control<TextBox>(f, "ip_osoite").Text);
                Assert.Equal("ABCD", Control<TextBox>(f, "aikakanavat").Text);
                Assert.False(Control<CheckBox>(f, "bitti_maski").Checked);
                Assert.True(Control<CheckBox>(f, "koodaus_tapa").Checked);
                Assert.True(Control<RadioButton>(f, "sokettiyhteys").Checked);
                // Poistu is invoked directly with the form as sender, and the changes must be
                // written then.
                Control<TextBox>(f, "ip_osoite").Text = "127.0.0.1";
                Control<TextBox>(f, "LISTANKOKO").Text = "12";
                Control<RadioButton>(f, "tagi_ja_aika").Checked = true;
                Control<CheckBox>(f, "bitti_maski").Checked = true;
                Call(f, "Poistu", f, EventArgs.Empty);
            }
            using (var f = new PaaIkkuna())
            {
                Assert.Equal("127.0.0.1", Control<TextBox>(f, "ip_osoite").Text);
                Assert.Equal("12", Control<TextBox>(f, "LISTANKOKO").Text);
                // 3 came from the first ini, so values left untouched survive the rewrite.
                Assert.Equal("3", Control<TextBox>(f, "AIKARAJA").Text);
                Assert.True(Control<RadioButton>(f, "tagi_ja_aika").Checked);
                Assert.True(Control<CheckBox>(f, "bitti_maski").Checked);
            }
        }

        [Fact]
        public void TagNumbersDecodeAsBcdOrHex()
        {
            // The test expects the non-decimal digit A to read as 0 in the BCD form.
            Assert.Equal(1204u, Call(null, "tagin_numero", "12A4"));
            Assert.Equal(0x1F4A3u, Call(null, "tagin_numero_hexana", "0001F4A3"));
            // only the last eight hex digits stay
            Assert.Equal(0x89ABCDEFu, Call(null, "tagin_numero_hexana", "300001234567089ABCDEF"));
        }

        [Fact]
        public void MemoryListDropsRepeatsWithinTheLimitAndReusesSlotsWhenFull()
        {
            // The time limit is a static field shared by all instances, so it is set before the
            // list is built.
            typeof(PaaIkkuna).GetField("aikaraja", BindingFlags.Static | BindingFlags.NonPublic).SetValue(null, 5UL);
            var kl = new PaaIkkuna.kiertolista(2);
            Assert.False(kl.onko_tama(11, 1000));
            // Times are in milliseconds. Each repeat is measured from the previous read of the
            // same number: 9000 − 4000 = 5000 still counts as a repeat, while 14001 − 9000 = 5001
            // does not.
            Assert.True(kl.onko_tama(11, 4000));     // repeat within 5 s
            Assert.True(kl.onko_tama(11, 9000));     // the window slides with the last read
            Assert.False(kl.onko_tama(11, 14001));   // later than the limit: forwarded again
            Assert.True(kl.onko_tama(0, 1));         // number 0 is never forwarded
            Assert.False(kl.onko_tama(22, 14002));
            // Capacity is 2, so 33 replaces slot 0, which held 11.
            Assert.False(kl.onko_tama(33, 14003));   // full: takes the oldest slot in turn
            Assert.Equal(33u, kl.anna_numero(0));
            Assert.True(kl.poista_tama(22));
            // Removing 22 emptied slot 1, so 44 lands there rather than evicting 33.
            Assert.False(kl.onko_tama(44, 14004));   // full: the emptied slot is reused
            Assert.Equal(44u, kl.anna_numero(1));
            // 22 was removed, so it counts as new again.
            Assert.False(kl.onko_tama(22, 14005));
        }
    
        [Fact]
        public void ReaderReadsAreForwardedUntilStop()
        {
            // rutiini=1 selects the mode that posts to ExTime. aikakanavat gives one channel
            // letter per antenna.
            File.WriteAllText("ImpinjListener.ini", "[Impinj]\nIP=127.0.0.1\naikakanavat=ABCD\nrutiini=1\n");
            // Each line holds an EPC and an antenna number. The third line repeats the first.
            File.WriteAllText("tags.txt", "000000000000000000000065 1\n0000000000000000000000C8 2\n000000000000000000000065 1\n00000000000000000000012C 3\n");
            var reader = Process.Start(new ProcessStartInfo("mono", Path.Combine(ExTimeFixture.Root, "stubs/Reader/bin/Debug/net48/Reader.exe") + " tags.txt") { UseShellExecute = false, RedirectStandardOutput = true });
            try
            {
                // Blocks until the stub prints its first line, so the form does not connect before
                // the stub listens.
                reader.StandardOutput.ReadLine();   // listening
                using (var f = new PaaIkkuna())
                {
                    // Applies the list size before reading begins.
                    Call(f, "aseta_listan_koko", f, EventArgs.Empty);
                    extime.Drain();
                    OctaneSdkUseCases.Program.READER_HOSTNAME = Control<TextBox>(f, "ip_osoite").Text;
                    OctaneSdkUseCases.Program.Lukijan_ohjelma();
                    // mode 1: channel code of the antenna and the number; the repeat is dropped
                    Assert.Equal("32894 65 101", extime.Next());
                    // Hex C8 is 200, and antenna 2 takes the second letter of ABCD, 'B' = 66.
                    Assert.Equal("32894 66 200", extime.Next());
                    Assert.Equal("32894 67 300", extime.Next());
                    OctaneSdkUseCases.Program.Lukijan_lopetus();
                    // Reads the stub's output until it reports STOP or its stream ends.
                    var stopped = System.Threading.Tasks.Task.Run(() => { for (string l; (l = reader.StandardOutput.ReadLine()) != null; ) if (l == "reader: STOP") return true; return false; });
                    Assert.True(stopped.Wait(5000) && stopped.Result, "the reader never got STOP");
                    // After stop, nothing arrives within the 2 s timeout.
                    Assert.Throws<SocketException>(() => extime.Next());
                }
            }
            finally { reader.Kill(); }
        }

        [Fact]
        public void TcpModeSendsMaskedBcdNumbersAndTheSelectedLine()
        {
            // No IP key, and rutiini=3 selects the TCP mode.
            File.WriteAllText("ImpinjListener.ini", "[Impinj]\naikaraja=5\nrutiini=3\nmaskaus=0\ntulkinta=0\n");
            using (var f = new PaaIkkuna())
            {
                f.Show();
                var exTime = new TcpClient();
                // Keeps retrying every 100 ms because the form's listener on port 1444 only opens
                // inside avaa_yhteys.
                var connecting = new System.Threading.Thread(() => { while (!exTime.Connected) try { exTime.Connect("127.0.0.1", 1444); } catch (SocketException) { System.Threading.Thread.Sleep(100); } });
                connecting.Start();
                Call(f, "avaa_yhteys", f, EventArgs.Empty);
                connecting.Join();
                var lines = new StreamReader(exTime.GetStream());

                // The checkbox states are set before button1 is clicked and tyhjaa empties the
                // list, so the reads below start from an empty list.
                Control<CheckBox>(f, "bitti_maski").Checked = true;
                Control<CheckBox>(f, "koodaus_tapa").Checked = true;
                Control<Button>(f, "button1").PerformClick();
                Control<Button>(f, "tyhjaa").PerformClick();
                // Ticks divided by 10 gives microseconds since 1970, the unit LastSeenTime takes
                // here.
                ulong noon = (ulong)(new DateTime(2026, 12, 15, 12, 0, 0) - new DateTime(1970, 1, 1)).Ticks / 10;
                // Feeds a one-tag report straight into the static handler, without a reader.
                Action<string, ulong> read = (epc, at) =>
                {
                    var report = new Impinj.OctaneSdk.TagReport();
                    report.Tags.Add(new Impinj.OctaneSdk.Tag { Epc = new Impinj.OctaneSdk.TagData(epc), LastSeenTime = new Impinj.OctaneSdk.ImpinjTimestamp { Utc = at } });
                    PaaIkkuna.Luku_tapahtui(null, report);
                };
                // Offsets of 4 s and 6 s: 4 s is under the 5 s limit, and 6 s is only 2 s after
                // the previous read.
                foreach (ulong at in new[] { noon, noon + 4000000, noon + 6000000 })
                    read("000000000000000000123456", at);
                // BCD 123456 masked to 16 bits; the read 4 s later is a repeat, the one 2 s after that too
                Assert.Equal("IMP-57920; 43200000", lines.ReadLine());
                // unmasked, a number above the signed 32-bit range
                Control<CheckBox>(f, "bitti_maski").Checked = false;
                Control<Button>(f, "button1").PerformClick();
                read("000000000000003000000001", noon + 8000000);
                // The time fields match milliseconds since midnight: 12 h is 43200000, and 8 s
                // later is 43208000. 123456 & 0xFFFF gives the 57920 above.
                Assert.Equal("IMP-3000000001; 43208000", lines.ReadLine());

                var list = Control<ListBox>(f, "EX_LISTA");
                Control<Button>(f, "TESTAA").PerformClick();
                // TESTAA fills EX_LISTA, and entry 0 is the first number.
                Assert.Equal("57920; 2 aika:12:00:00,000 6 sek", list.Items[0]);
                // Index 1 holds the second number, so laheta_rivi resends that line.
                list.SelectedIndex = 1;
                Control<Button>(f, "laheta_rivi").PerformClick();
                Assert.StartsWith("IMP-3000000001; ", lines.ReadLine());
                list.SelectedIndex = 1;
                // Removing index 1 must leave only the first entry.
                Control<Button>(f, "poista_rivi").PerformClick();
                Assert.Equal("57920; 2 aika:12:00:00,000 6 sek", Assert.Single(list.Items));

                Control<Button>(f, "suljeyhteys").PerformClick();
                // Closing the connection ends the stream, so ReadLine returns null.
                Assert.Null(lines.ReadLine());
            }
        }
    }
}
