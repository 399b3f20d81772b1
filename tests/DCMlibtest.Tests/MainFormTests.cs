/*
 * Drives MainForm through reflection: each test calls private click handlers by name, then reads
 * the private controls and status label they update. The constructor sets process-wide environment
 * variables that choose the card version and the two firmware versions. Every test calls
 * Button2Click before any other handler. xUnit builds a fresh instance, and so a fresh form, for
 * each test, and disposes it afterwards.
 */
using System;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using DCMlib;
using DCMlib_3_51;
using DCMlib_test;
using Xunit;

namespace DCMlibtest.Tests
{
    /// <summary>
    /// Each test works the card test program as a user does: MainForm's click handlers, then what its
    /// controls show. The card is the in-memory stand-in, found by DCMlib 3.51 with firmware 5.2 (rotary 1.4).
    /// </summary>
    public class MainFormTests : IDisposable
    {
        /// <summary>
        /// Field initializers run before the constructor body, so this form already exists when the
        /// environment variables below are set.
        /// </summary>
        readonly MainForm form = new MainForm();

        public MainFormTests()
        {
            // These are set again for every test because variables are process-wide and one test
            // clears DCMLIB_CARD.
            Environment.SetEnvironmentVariable("DCMLIB_CARD", "3.51");
            Environment.SetEnvironmentVariable("DCMLIB_FIRMWARE", "5.2,1.4");
        }

        public void Dispose()
        {
            form.Dispose();
        }

        /// <summary>
        /// Reads a private instance field of the form. A wrong name makes GetField return null and
        /// GetValue then throws. A wrong T fails the cast.
        /// </summary>
        T Get<T>(string name)
        {
            return (T)typeof(MainForm).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
        }

        string Text(string name) { return Get<Control>(name).Text; }
        void SetText(string name, string text) { Get<Control>(name).Text = text; }
        bool Checked(string name) { return Get<CheckBox>(name).Checked; }
        string Status() { return Get<ToolStripItem>("toolStripStatusLabel2").Text; }

        void Click(string handler)
        {
            // Passes the form as sender with empty event args. Any exception thrown inside the
            // handler arrives wrapped in a TargetInvocationException.
            typeof(MainForm).GetMethod(handler, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { form, EventArgs.Empty });
        }

        [Fact]
        public void ConnectShowsFirmwareAndPowerOn()
        {
            Click("Button2Click");
            Assert.Equal("Main - Firmware ver.(5.2)", Text("tab_main"));
            Assert.Equal("Rotary - Firmware ver.(1.4)", Text("tab_rotary"));
            Assert.Equal("Power On", Text("power"));
            Assert.Contains("DCMlib Ver. 3.51", form.Text);
            Assert.False(Get<Button>("button2").Enabled);
        }

        [Fact]
        public void ConnectWithoutCardReportsOpenFailure()
        {
            // Clearing the card variable before connecting makes the connect handler fail. The
            // test then expects status 2, the connect button still enabled, and the main tab title
            // left unchanged.
            Environment.SetEnvironmentVariable("DCMLIB_CARD", null);
            Click("Button2Click");
            Assert.Equal("Function status 2", Status());
            Assert.True(Get<Button>("button2").Enabled);
            Assert.Equal("Main", Text("tab_main"));
        }

        [Fact]
        public void ReadAllFillsTheBoxes()
        {
            DCMCard.Current.TempIn = 21.5f;
            DCMCard.Current.Hum = 55f;
            DCMCard.Current.LinkStrength = -92;
            // This sets bits 13 and 32. The second bit lies past 32 bits, so the value must be a
            // ulong.
            DCMCard.Current.Inputs = 1UL << 13 | 1UL << 32;
            Click("Button2Click");
            Click("Button1Click");
            Assert.Equal(Convert.ToString(21.5f), Text("textBox6"));
            Assert.Equal(Convert.ToString(55f), Text("textBox11"));
            Assert.Equal("-92", Text("link_strength"));
            Assert.True(Checked("di_home"));
            Assert.True(Checked("di_rain"));
            Assert.False(Checked("di_cloud"));
        }

        [Fact]
        public void DigitalChannelFiveSetsAndClearsFan()
        {
            Click("Button2Click");
            // Index 4 is the fifth entry, which this test treats as digital channel five.
            Get<ComboBox>("comboBox1").SelectedIndex = 4;
            Click("Button18Click");
            Click("Button1Click");
            Assert.True(Checked("do_fan"));
            Get<ComboBox>("comboBox2").SelectedIndex = 4;
            Click("Button19Click");
            Click("Button1Click");
            Assert.False(Checked("do_fan"));
        }

        [Fact]
        public void GoCwMovesTheCountersAndReadyComesBack()
        {
            Click("Button2Click");
            Click("Button16Click");
            int before = int.Parse(Text("textBox1"));
            SetText("rotatecw", "100");
            // The test expects the counter in textBox1 to drop by the 100 entered here.
            Click("Button42Click");
            Click("Button1Click");
            Assert.Equal("1", Get<ToolStripItem>("status").Text);
            Assert.True(Checked("do_cw"));

            DCMClass_3_51 card = Get<DCMClass_3_51>("card");
            uint err = 0;
            // This polls for up to 100 rounds of 50 ms, about five seconds, before reading again.
            for (int i = 0; i < 100 && !card.Ready(ref err); i++)
                Thread.Sleep(50);
            Click("Button1Click");
            Assert.Equal("0", Get<ToolStripItem>("status").Text);
            Assert.Equal(before - 100, int.Parse(Text("textBox1")));
        }

        [Fact]
        public void SetImpulsesPerTurnReadsBack()
        {
            Click("Button2Click");
            SetText("impperturn", "1024");
            Click("Button28Click");
            // The box is emptied so the next assertion passes only if Button46Click writes the
            // value back into it.
            SetText("impperturn", "");
            Click("Button46Click");
            Assert.Equal("1024", Text("impperturn"));
            Assert.Equal("Function status 0", Status());
        }

        [Fact]
        public void StandByAndOnSwitchThePower()
        {
            Click("Button2Click");
            Click("Button27Click");
            Assert.Equal("Stand by", Text("power"));
            Click("Button44Click");
            Assert.Equal("Function status 112", Status());
            Click("Button26Click");
            Assert.Equal("Power On", Text("power"));
        }

        [Fact]
        public void DisconnectClosesTheCard()
        {
            Click("Button2Click");
            Click("Button4Click");
            Assert.Equal("Function status 0", Status());
            Assert.True(Get<Button>("button2").Enabled);
            Assert.False(Get<Button>("button4").Enabled);
            // This runs after disconnecting, and the test expects status 3 instead of the 112 seen
            // while the card was connected.
            Click("Button44Click");
            Assert.Equal("Function status 3", Status());
        }
    }
}
