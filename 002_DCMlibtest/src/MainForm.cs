/*
 * Runs a Windows Forms test panel for a DCMClass_3_51 device object. Each button handler makes one
 * or a few library calls, then either shows the returned value or sends values parsed from text
 * boxes and combo boxes. Every call takes the shared error field by reference, and most handlers
 * copy that field to the "Function status" label afterwards. Button2Click opens the device and
 * starts timer1, whose tick handler polls the power state and, while the device reports on, reads
 * every input bit, counter, setting and thermostat into the controls. It disables controls whose
 * read leaves error at 0x21 and re-enables them otherwise. A test mode driven by test_timer picks
 * random targets between t_min and t_max, rotates toward them whenever the device reports Ready,
 * and reuses the tick handler to refresh the display.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;
using DCMlib_3_51;
using System.Diagnostics;

namespace DCMlib_test
{
	public partial class MainForm : Form
	{
	    /// <summary>
	    /// Shown in the window title by MainFormShown, and again by Button2Click together with the
	    /// library and D2xx versions.
	    /// </summary>
	    const string version = "3.51"; 
	    
		public MainForm()
		{
			//
			// The InitializeComponent() call is required for Windows Forms designer support.
			//
			InitializeComponent();
		}
		
		  /// <summary>
		  /// The single device object that every handler and both background workers use;
		  /// Button2Click opens it and Button4Click closes it.
		  /// </summary>
		  DCMClass_3_51 card=new DCMClass_3_51();
          /// <summary>
          /// Each library call receives this field by ref, and handlers display it only after their
          /// last call, so earlier codes in the same handler are overwritten; Button66Click makes
          /// twelve set calls and shows just the status left by SetTherm3Hist.
          /// </summary>
          uint error=0;

          /// <summary>
          /// Exposes the label that Button2Click fills with "Port " plus the port reported by
          /// GetPortCom.
          /// </summary>
          public Label Label1
          {
              get { return label1; }
              set { label1 = value; }
          }

          /// <summary>
          /// Power states as GetPowerState reports them, compared after a cast to byte; no switch
          /// in this class has a case for update_rf (2) or update_rs (3), so in those states the
          /// power box keeps its previous text.
          /// </summary>
          private enum dcm_states
          {
              on = 0,
              stand_by = 1,
              update_rf = 2,
              update_rs = 3,
              low_supplay_voltage = 4
          }

          /// <summary>
          /// One-shot refresh: runs the full read once, then turns timer1 off again, because
          /// Timer1Tick re-enables timer1 at its end.
          /// </summary>
          void Button1Click(object sender, EventArgs e)
          {
              Timer1Tick(sender, e);
              timer1.Enabled = false;
          }

        private void RichTextBox1TextChanged(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Opens the device, swaps Connect/Disconnect, shows both firmware versions, the power
        /// state and the port, and starts periodic polling.
        /// </summary>
        private void Button2Click(object sender, EventArgs e)
        {
            card.LoggingEnable = true;

            // On a failed open none of the reads or button changes happen; only the status label
            // and window title below are updated.
            if (card.OpenDevice(ref error)==true)
            {
                button2.Enabled = false;
                button4.Enabled = true;

                // Puts the main firmware version into the Main tab caption so it stays visible
                // while other tabs are in use.
                tab_main.Text = "Main - Firmware ver.("+Convert.ToString(card.GetVersionFirmware(ref error))+")";


                tab_rotary.Text = "Rotary - Firmware ver.(" + Convert.ToString(card.GetVersionFirmwareRotary(ref error)) + ")";
                // If the rotary firmware read leaves error at 0x21, the caption falls back to
                // plain "Rotary" with no version text.
                if(error==0x21)
                    tab_rotary.Text = "Rotary";
                switch (card.GetPowerState(ref error))
                {
                    case (byte)dcm_states.on:
                        {
                            power.Text = "Power On";
                            break;
                        }
                    case (byte)dcm_states.stand_by:
                        {
                            power.Text = "Stand by";
                            break;
                        }
                    case (byte)dcm_states.low_supplay_voltage:
                        {
                            power.Text = "Low supplay voltage";
                            break;
                        }
                }

                // Starts the same polling that Button6Click starts, and sets ReadALL/Stop read to
                // match it.
                timer1.Enabled=true;
                button6.Enabled=false;
                button7.Enabled=true;
                label1.Text = "Port " + card.GetPortCom(ref error);

                card.LoggingEnable = true;

            }
            
            // After a successful open this shows the code left by GetPortCom, the last call in the
            // block; after a failed open it shows the code from OpenDevice.
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

            // Runs whether or not the open succeeded, replacing the shorter title set in
            // MainFormShown.
            this.Text = "DCMlib_test ver. " + version + "     DCMlib Ver. " + Convert.ToString(card.DllVersion) + "     D2xx Ver. " + card.GetD2xxVer();
        }
        /// <summary>
        /// Starts safe communication; this handler does not copy error to the status label.
        /// </summary>
        private void Button3Click(object sender, EventArgs e)
        {
            card.StartSafeCommunication(ref error);
        }

        /// <summary>
        /// Stops both timers before CloseDevice, so no later tick issues device calls against the
        /// closed connection; it also resets the test buttons so a new test can be started after
        /// reconnecting.
        /// </summary>
        private void Button4Click(object sender, EventArgs e)
        {
            timer1.Enabled = false;
            test_timer.Enabled = false;
            card.CloseDevice(ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
            button2.Enabled = true;
            button4.Enabled = false;

            test_timer.Enabled = false;
            button49.Enabled = false;
            button48.Enabled = true;
        }
        
        /// <summary>
        /// Reads the main low-voltage threshold into its text box.
        /// </summary>
        private void Button5Click(object sender, EventArgs e)
        {
            lowvoltagemain.Text = Convert.ToString(card.GetLowVoltageMain(ref error));
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

            test_timer.Enabled = false;
            button49.Enabled = false;
            button48.Enabled = true;
        }

        /// <summary>
        /// Resumes periodic reading; timer1 uses the Windows Forms default interval because none is
        /// set for it.
        /// </summary>
        private void Button6Click(object sender, EventArgs e)
        {
            timer1.Enabled = true;
            button6.Enabled = false;
            button7.Enabled = true;
        }

        /// <summary>
        /// Full refresh: reads the power state and, only when it is on, every value the panel
        /// shows, then updates the command counters. Button1Click and Test_timerTick also call this
        /// handler directly.
        /// </summary>
        private void Timer1Tick(object sender, EventArgs e)
        {
            ulong dig=0;
            byte rot_config;
            byte com_mode;
            // Switched off here and back on at the end, so the next interval counts from the end
            // of a full refresh; callers that want a single pass switch it off again after the
            // call.
            timer1.Enabled = false;

            // In stand-by or low supply voltage only the power text changes, and all other
            // controls keep the values from the last on-state read.
            switch (card.GetPowerState(ref error))
            {
                case (byte)dcm_states.on:
                    {
                        power.Text = "Power On";

                        // Get230 drives the "Power failure" input box.
                        if (card.Get230(ref error) == true)
                            checkBox1.Checked = true;
                        else
                            checkBox1.Checked = false;

                        textBox2.Text = Convert.ToString(card.GetAnalog1(ref error));
                        textBox3.Text = Convert.ToString(card.GetAnalog2(ref error));

                        link_strength.Text = Convert.ToString(card.GetLinkStrength(ref error));

                        textBox4.Text = Convert.ToString(card.GetPressure(ref error));
    
                        textBox6.Text = Convert.ToString(card.GetTempIn(ref error));
     
                        textBox5.Text = Convert.ToString(card.GetTempOut(ref error));

                        // Copies the sensor readings into the Cur temp column of the Thermostats
                        // tab; textBox17 takes textBox9 before textBox9 is refreshed a few lines
                        // below, so it shows the previous tick's humidity-sensor temperature.
                        textBox19.Text = textBox6.Text;
                        textBox18.Text = textBox5.Text;
                        textBox17.Text = textBox9.Text;
                        
                        textBox11.Text = Convert.ToString(card.GetHum(ref error));

                        textBox9.Text = Convert.ToString(card.GetTempHum(ref error));

                        // One 64-bit word carries 36 flags in bits 0 to 35, and each block below
                        // copies one bit into one check box.
                        dig = card.GetAllDigitalExt(ref error);

                        // Bits 0 to 7 are the outputs CCW, CW, open 1, close 1, fan, light, CCD
                        // and scope; the order matches the channel list in comboBox12, where entry
                        // i lines up with bit i.
                        if (Convert.ToBoolean(dig & 0x01) == true)
                            do_ccw.Checked = true;
                        else
                            do_ccw.Checked = false;

                        if (Convert.ToBoolean((dig & 0x02)) == true)
                            do_cw.Checked = true;
                        else
                            do_cw.Checked = false;

                        if (Convert.ToBoolean((dig & 0x04)) == true)
                            do_open_1.Checked = true;
                        else
                            do_open_1.Checked = false;

                        if (Convert.ToBoolean((dig & 0x08)) == true)
                            do_close_1.Checked = true;
                        else
                            do_close_1.Checked = false;

                        if (Convert.ToBoolean((dig & 0x10)) == true)
                            do_fan.Checked = true;
                        else
                            do_fan.Checked = false;

                        if (Convert.ToBoolean((dig & 0x20)) == true)
                            do_light.Checked = true;
                        else
                            do_light.Checked = false;

                        if (Convert.ToBoolean((dig & 0x40)) == true)
                            do_ccd.Checked = true;
                        else
                            do_ccd.Checked = false;

                        if (Convert.ToBoolean((dig & 0x80)) == true)
                            do_scope.Checked = true;
                        else
                            do_scope.Checked = false;

                        // Bits 8 to 11 are the four remote keys; these are the "NA" entries at
                        // indexes 8 to 11 of the channel lists.
                        if (Convert.ToBoolean((dig & 0x100)) == true)
                            rem_1.Checked = true;
                        else
                            rem_1.Checked = false;

                        if (Convert.ToBoolean((dig & 0x200)) == true)
                            rem_2.Checked = true;
                        else
                            rem_2.Checked = false;

                        if (Convert.ToBoolean((dig & 0x400)) == true)
                            rem_3.Checked = true;
                        else
                            rem_3.Checked = false;

                        if (Convert.ToBoolean((dig & 0x800)) == true)
                           rem_4.Checked = true;
                        else
                            rem_4.Checked = false;

                        // Bits 12 to 19 are dome encoder, dome home, open 1, close 1, free input,
                        // scope home, observatory safe and cloud sensor.
                        if (Convert.ToBoolean((dig & 0x1000)) == true)
                            di_encoder.Checked = true;
                        else
                            di_encoder.Checked = false;

                        if (Convert.ToBoolean((dig & 0x2000)) == true)
                            di_home.Checked = true;
                        else
                            di_home.Checked = false;


                        if (Convert.ToBoolean((dig & 0x4000)) == true)
                            di_open1.Checked = true;
                        else
                            di_open1.Checked = false;

                        if (Convert.ToBoolean((dig & 0x8000)) == true)
                            di_close1.Checked = true;
                        else
                            di_close1.Checked = false;

                        if (Convert.ToBoolean((dig & 0x10000)) == true)
                            di_free.Checked = true;
                        else
                            di_free.Checked = false;

                        if (Convert.ToBoolean((dig & 0x20000)) == true)
                            di_s_home.Checked = true;
                        else
                            di_s_home.Checked = false;

                        if (Convert.ToBoolean((dig & 0x40000)) == true)
                            di_s_safe.Checked = true;
                        else
                            di_s_safe.Checked = false;

                        if (Convert.ToBoolean((dig & 0x80000)) == true)
                            di_cloud.Checked = true;
                        else
                            di_cloud.Checked = false;

                        // Bits 20 to 23 are relays 1 to 4, matching "REL 1" to "REL 4" at indexes
                        // 20 to 23 of the channel lists; for example 0x100000 is bit 20.
                        if (Convert.ToBoolean((dig & 0x100000)) == true)
                            do_rel_1.Checked = true;
                        else
                            do_rel_1.Checked = false;

                        if (Convert.ToBoolean((dig & 0x200000)) == true)
                            do_rel_2.Checked = true;
                        else
                            do_rel_2.Checked = false;

                        if (Convert.ToBoolean((dig & 0x400000)) == true)
                            do_rel_3.Checked = true;
                        else
                            do_rel_3.Checked = false;
                        
                        if (Convert.ToBoolean((dig & 0x800000)) == true)
                            do_rel_4.Checked = true;
                        else
                            do_rel_4.Checked = false;

                        // Bits 24 to 27 are the shutter 2 outputs and inputs; "OPEN 2" and "CLOSE
                        // 2" sit at indexes 24 and 25.
                        if (Convert.ToBoolean((dig & 0x1000000)) == true)
                            do_open_2.Checked = true;
                        else
                            do_open_2.Checked = false;

                        if (Convert.ToBoolean((dig & 0x2000000)) == true)
                            do_close_2.Checked = true;
                        else
                            do_close_2.Checked = false;

                        if (Convert.ToBoolean((dig & 0x4000000)) == true)
                            di_open2.Checked = true;
                        else
                            di_open2.Checked = false;

                        if (Convert.ToBoolean((dig & 0x8000000)) == true)
                            di_close2.Checked = true;
                        else
                            di_close2.Checked = false;

                        // Bits 28 to 31 are the switch flags, matching "SHIFT" to "WEARHER
                        // PROTECT" at indexes 28 to 31.
                        if (Convert.ToBoolean((dig & 0x10000000)) == true)
                            shift.Checked = true;
                        else
                            shift.Checked = false;

                        if (Convert.ToBoolean((dig & 0x20000000)) == true)
                            scope_sync.Checked = true;
                        else
                            scope_sync.Checked = false;

                        if (Convert.ToBoolean((dig & 0x40000000)) == true)
                            wind_sync.Checked = true;
                        else
                            wind_sync.Checked = false;

                        if (Convert.ToBoolean((dig & 0x80000000)) == true)
                            weather_protect.Checked = true;
                        else
                            weather_protect.Checked = false;
                        // Bits 32 to 35 lie above 32 bits, which is why dig is a ulong; they drive
                        // rain, rotary encoder, rotary home and rotary link.
                        if (Convert.ToBoolean((dig & 0x100000000)) == true)
                            di_rain.Checked = true;
                        else
                            di_rain.Checked = false;

                        if (Convert.ToBoolean((dig & 0x200000000)) == true)
                            di_encoder_rot.Checked = true;
                        else
                            di_encoder_rot.Checked = false;

                        if (Convert.ToBoolean((dig & 0x400000000)) == true)
                            di_home_rot.Checked = true;
                        else
                            di_home_rot.Checked = false;
                         if (Convert.ToBoolean((dig & 0x800000000)) == true)
                            di_rot_link.Checked = true;
                        else
                            di_rot_link.Checked = false;
                         // Refreshes the main counter and the external counter with its min and
                         // max limits, the same reads that the Counter buttons make.
                         pos_counter.Text = Convert.ToString(card.GetCounter(ref error));
                        textBox1.Text = Convert.ToString(card.GetCounterExt(ref error));
                        min.Text = Convert.ToString(card.GetCounterMinExt(ref error));
                        max.Text = Convert.ToString(card.GetCounterMaxExt(ref error));
                        
                        if (card.GetPosSave(ref error) == true)
                            pos_save.Checked = true;
                        else
                            pos_save.Checked = false;

                        // The error left by this read decides the whole auto-close group: on 0x21
                        // the group is disabled and the event mask is not read at all.
                        autoclosetime.Text = Convert.ToString(card.GetAutoCloseTime(ref error));
                        if (error != 0x21)
                        {
                            group_autoclose.Enabled = true;
                            // Bits 0 to 6 of the event mask map to the rain, cloud, no-power,
                            // rotary battery, PC link, free input and main battery boxes, the same
                            // mapping that Button60Click reads and Button61Click builds.
                            rot_config = card.GetAutoCloseEvents(ref error);
                            if (Convert.ToBoolean(rot_config & 0x01) == true)
                                checkBox2.Checked = true;
                            else
                                checkBox2.Checked = false;

                            if (Convert.ToBoolean(rot_config & 0x02) == true)
                                checkBox3.Checked = true;
                            else
                                checkBox3.Checked = false;

                            if (Convert.ToBoolean(rot_config & 0x04) == true)
                                checkBox4.Checked = true;
                            else
                                checkBox4.Checked = false;

                            if (Convert.ToBoolean(rot_config & 0x08) == true)
                                checkBox5.Checked = true;
                            else
                                checkBox5.Checked = false;

                            if (Convert.ToBoolean(rot_config & 0x10) == true)
                                checkBox6.Checked = true;
                            else
                                checkBox6.Checked = false;
                            if (Convert.ToBoolean(rot_config & 0x20) == true)
                                checkBox7.Checked = true;
                            else
                                checkBox7.Checked = false;
                             if (Convert.ToBoolean(rot_config & 0x40) == true)
                                checkBox9.Checked = true;
                            else
                                checkBox9.Checked = false;
                        }
                        else
                        {
                            group_autoclose.Enabled = false;
                        }
                     
                        // Frames the shutter group on the error of this read, but the two bits are
                        // still copied into the boxes when the group gets disabled.
                        rot_config = card.GetShutterConfig(ref error);
                        if (error == 0x21)
                            group_shutter_config.Enabled = false; //ramka
                        else
                            group_shutter_config.Enabled = true; //ramka
                     
                        // Bit 0 is "Use two shutters" and bit 1 is "Power only at home", the same
                        // bits that Button62Click writes.
                        if (Convert.ToBoolean(rot_config & 0x01) == true)
                            checkBox8.Checked = true;
                        else
                            checkBox8.Checked = false;

                        if (Convert.ToBoolean(rot_config & 0x02) == true)
                            checkBox10.Checked = true;
                        else
                            checkBox10.Checked = false;
                    
                        // Main-board analog inputs, shown apart from the rotary analog values read
                        // at the top of this block.
                        ai_1.Text=Convert.ToString(card.GetMainAnalog1(ref error));
                        ai_2.Text=Convert.ToString(card.GetMainAnalog2(ref error));

                        rotary_counter_1.Text = Convert.ToString(card.GetRotaryCounter1(ref error));
                        rotary_counter_2.Text = Convert.ToString(card.GetRotaryCounter2(ref error));

                        lowvoltagerotary.Text = Convert.ToString(card.GetLowVoltageRotary(ref error));

                        lowvoltagemain.Text = Convert.ToString(card.GetLowVoltageMain(ref error));

                        // Each optional setting from here down is tested against 0x21 right after
                        // its read, so the matching control is re-enabled on any later tick where
                        // the read succeeds.
                        homeposition.Text = Convert.ToString(card.GetHomeSensorPosition(ref error));
                        if (error == 0x21)
                            homeposition.Enabled = false;
                        else
                            homeposition.Enabled = true;

                        impperturn.Text = Convert.ToString(card.GetImpPerTurn(ref error));
                        if (error == 0x21)
                            impperturn.Enabled = false;
                        else
                            impperturn.Enabled = true;
                        //Auxiliary data
                        toolStripStatusLabel1.Text = "Start Cnt " + Convert.ToString(card.GetStartCnt(ref error));
                        // Replaces the start count with "ND" when that read leaves error at 0x21.
                        if (error == 0x21)
                            toolStripStatusLabel1.Text = "Start Cnt ND";
                        //Ext
                        deb.Text = Convert.ToString(card.GetCounterDebounceTimeExt(ref error));
                        // The debounce box and both of its buttons are enabled or disabled
                        // together.
                        if (error == 0x21)
                        {
                            deb.Enabled = false;
                            button50.Enabled = false;
                            button25.Enabled = false;
                        }
                        else
                        {
                            deb.Enabled = true;
                            button50.Enabled = true;
                            button25.Enabled = true;
                        }
                        //Counter Main 
                         stop_time.Text = Convert.ToString(card.GetStopTime(ref error));
                        // Only the stop-time box follows this check; its Get and Set buttons stay
                        // enabled.
                        if (error == 0x21)
                            stop_time.Enabled = false;
                        else
                            stop_time.Enabled = true;
                        //Input
                         deb_input.Text = Convert.ToString(card.GetDebounceTimeInputs(ref error));
                        // Same framing as Button53Click and Button54Click, so those buttons come
                        // back here once the read stops reporting 0x21.
                        if (error == 0x21)
                        {
                            deb_input.Enabled = false;
                            button53.Enabled = false;
                            button54.Enabled = false;
                        }
                        else
                        {
                            deb_input.Enabled = true;
                            button53.Enabled = true;
                            button54.Enabled = true;
                        }

                        // The communication group is framed on the error of this read, and the
                        // mode value is applied below even when the group gets disabled.
                        com_mode = card.GetCommunicationMode(ref error);
                        if (error == 0x21)
                            communication_mode.Enabled = false; //ramka
                        else
                            communication_mode.Enabled = true; //ramka

                        // Mode 0 selects Undetermined, 1 selects Radio and 2 selects Cable; any
                        // other value leaves the radio buttons as they were.
                        switch (com_mode)
                        {
                            case (0):
                                {
                                    undetermined.Checked = true;
                                    break;
                                }
                            case (1):
                                {
                                    Radio.Checked = true;;
                                    break;
                                }
                            case (2):
                                {
                                    cable.Checked = true;;
                                    break;
                                }  

                        }

                       
                        // Setpoint, output and mode reads here are the same ones Button65Click
                        // makes.
                        textBox10.Text = Convert.ToString(card.GetTherm1Val(ref error));
                        textBox12.Text = Convert.ToString(card.GetTherm2Val(ref error));
                        textBox13.Text = Convert.ToString(card.GetTherm3Val(ref error));

                        // Each returned byte becomes a SelectedIndex, so it must lie within the
                        // list: 0 to 14 for the output lists and 0 to 2 for the mode lists. A
                        // value outside that range throws ArgumentOutOfRangeException, which ends
                        // the tick before timer1 is re-enabled.
                        comboBox3.SelectedIndex = Convert.ToInt32(card.GetTherm1Out1(ref error));
                        comboBox4.SelectedIndex = Convert.ToInt32(card.GetTherm2Out1(ref error));
                        comboBox5.SelectedIndex = Convert.ToInt32(card.GetTherm3Out1(ref error));

                        comboBox6.SelectedIndex = Convert.ToInt32(card.GetTherm1Out2(ref error));
                        comboBox7.SelectedIndex = Convert.ToInt32(card.GetTherm2Out2(ref error));
                        comboBox8.SelectedIndex = Convert.ToInt32(card.GetTherm3Out2(ref error));

                        comboBox9.SelectedIndex = Convert.ToInt32(card.GetTherm1Mode(ref error));
                        comboBox10.SelectedIndex = Convert.ToInt32(card.GetTherm2Mode(ref error));
                        comboBox11.SelectedIndex = Convert.ToInt32(card.GetTherm3Mode(ref error));

                        textBox14.Text = Convert.ToString(card.GetTherm1Hist(ref error));
                        textBox15.Text = Convert.ToString(card.GetTherm2Hist(ref error));
                        textBox16.Text = Convert.ToString(card.GetTherm3Hist(ref error));

                        status.Text = Convert.ToString(card.GetStatus(ref error));

                        // Index into comboBox13, so 0 to 3 for the four shutter orders.
                        comboBox13.SelectedIndex = Convert.ToInt32(card.GetAutoCloseOrder(ref error));

                        FullSystemCallReq.Checked = card.IsFullSystemCalReq(ref error);

                        break;
                    }
                // In stand-by, the values read while the device was on remain on screen.
                case (byte)dcm_states.stand_by:
                    {
                        power.Text = "Stand by";
                        break;
                    }
                case (byte)dcm_states.low_supplay_voltage:
                    {
                        power.Text = "Low supplay voltage";
                        break;
                    }
            }

            //Diagnostic data
            toolStripStatusLabel4.Text = card.Commands_sent.ToString();
            // The command counters update on every tick, whatever the power state.
            toolStripStatusLabel6.Text = card.Commands_error.ToString();

            // Restarts polling; Button1Click and Test_timerTick switch it off again right after
            // calling this handler.
            timer1.Enabled = true;

        }
        private void RadioButton1CheckedChanged(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Stops periodic reading and sets the buttons back so ReadALL can restart it.
        /// </summary>
        private void Button7Click(object sender, EventArgs e)
        {
            timer1.Enabled = false;
            button7.Enabled = false;
            button6.Enabled = true;

        }

        /// <summary>
        /// The pos_save box is not changed here; only the next Timer1Tick shows the new state.
        /// </summary>
        private void Button9Click(object sender, EventArgs e)
        {
            card.EnablePosSave(ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        private void Button8Click(object sender, EventArgs e)
        {
            card.DisablePosSave(ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Reads the auto-close time into its box.
        /// </summary>
        private void Button11Click(object sender, EventArgs e)
        {
            autoclosetime.Text = Convert.ToString(card.GetAutoCloseTime(ref error));
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }

        /// <summary>
        /// The text must parse as a byte from 0 to 255; other text throws FormatException or
        /// OverflowException before any call is made.
        /// </summary>
        private void Button10Click(object sender, EventArgs e)
        {
            card.SetAutoCloseTime(Convert.ToByte(autoclosetime.Text), ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }

        /// <summary>
        /// Sets the external counter back; the new value shows after Button16Click or the next
        /// tick.
        /// </summary>
        private void Button12Click(object sender, EventArgs e)
        {
            card.ResetCounterExt(ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }

        private void Button13Click(object sender, EventArgs e)
        {
            card.GoHome(ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Counterpart of Button3Click; again no status update.
        /// </summary>
        private void Button14Click(object sender, EventArgs e)
        {
            card.StopSafeCommunication(ref error);
        }

        private void Label4Click(object sender, EventArgs e)
        {

        }

        private void GroupBox1Enter(object sender, EventArgs e)
        {

        }

        private void CheckBox10CheckedChanged(object sender, EventArgs e)
        {

        }

        private void CheckBox14CheckedChanged(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Clears all digital outputs in one call; the next tick shows the result.
        /// </summary>
        private void Button15Click(object sender, EventArgs e)
        {
            card.ClearAllDigital(ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        private void Button16Click(object sender, EventArgs e)
        {
            textBox1.Text = Convert.ToString(card.GetCounterExt(ref error));
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Channel numbers are the list index plus one; for example "REL 1" at index 20 is sent as
        /// channel 21, which lines up with bit 20 (0x100000) in Timer1Tick.
        /// </summary>
        private void Button17Click(object sender, EventArgs e)
        {
            textBox8.Text = Convert.ToString(card.GetDigitalChannel((byte)(comboBox12.SelectedIndex + 1),ref error));
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Uses comboBox1 with the same list and the same index-plus-one rule; with nothing
        /// selected the index is -1, which gives channel 0.
        /// </summary>
        private void Button18Click(object sender, EventArgs e)
        {
            card.SetDigitalChannel((byte)(comboBox1.SelectedIndex + 1), ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Clears the channel picked in comboBox2, numbered by the same index-plus-one rule.
        /// </summary>
        private void Button19Click(object sender, EventArgs e)
        {
            card.ClearDigitalChannel((byte)(comboBox2.SelectedIndex + 1), ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Sets all digital outputs in one call.
        /// </summary>
        private void Button20Click(object sender, EventArgs e)
        {
            card.SetAllDigital(ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }

        private void Button21Click(object sender, EventArgs e)
        {
            min.Text = Convert.ToString(card.GetCounterMinExt(ref error));
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }

        private void Button24Click(object sender, EventArgs e)
        {
            max.Text = Convert.ToString(card.GetCounterMaxExt(ref error));
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Sends the min box as a 32-bit signed integer; text that does not parse throws before the
        /// call.
        /// </summary>
        private void Button22Click(object sender, EventArgs e)
        {
            card.SetCounterMinExt(Convert.ToInt32(min.Text),ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Sends the max box under the same parsing rule as the minimum.
        /// </summary>
        private void Button23Click(object sender, EventArgs e)
        {
            card.SetCounterMaxExt(Convert.ToInt32(max.Text), ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }

        /// <summary>
        /// The debounce time must fit an unsigned 16-bit value, 0 to 65535.
        /// </summary>
        private void Button25Click(object sender, EventArgs e)
        {
            card.SetCounterDebounceTimeExt(Convert.ToUInt16(deb.Text), ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Leaves stand-by, then re-reads the power state so the box shows the actual result. The
        /// literal cases 0, 1 and 4 are the dcm_states values, and the status shown is the code
        /// from GetPowerState.
        /// </summary>
        private void Button26Click(object sender, EventArgs e)
        {
            card.StandByOff(ref error);
            switch (card.GetPowerState(ref error))
            {
                case 0:
                    {
                        power.Text = "Power On";
                        break;
                    }
                case 1:
                    {
                        power.Text = "Stand by";
                        break;
                    }
                case 4:
                    {
                        power.Text = "Low supplay voltage";
                        break;
                    }
            }
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }

        /// <summary>
        /// Enters stand-by and confirms it the same way; the next Timer1Tick then only updates the
        /// power text.
        /// </summary>
        private void Button27Click(object sender, EventArgs e)
        {
            card.StandByOn(ref error);
            switch (card.GetPowerState(ref error))
            {
                case 0:
                    {
                        power.Text = "Power On";
                        break;
                    }
                case 1:
                    {
                        power.Text = "Stand by";
                        break;
                    }
                case 4:
                    {
                        power.Text = "Low supplay voltage";
                        break;
                    }

            }
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }
        
        /// <summary>
        /// Pulses per turn are sent as an unsigned 32-bit value, so a negative number throws
        /// OverflowException.
        /// </summary>
        private void Button28Click(object sender, EventArgs e)
        {
            card.SetImpPerTurn(Convert.ToUInt32(impperturn.Text), ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }
        private void GroupBox7Enter(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Reads rotary counter 1.
        /// </summary>
        private void Button34Click(object sender, EventArgs e)
        {
            rotary_counter_1.Text= Convert.ToString(card.GetRotaryCounter1(ref error));
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }

        /// <summary>
        /// Sets rotary counter 1 back; the box updates only on the next read.
        /// </summary>
        private void Button35Click(object sender, EventArgs e)
        {
            card.ResetRotaryCounter1(ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Reads rotary counter 2.
        /// </summary>
        private void Button29Click(object sender, EventArgs e)
        {
            rotary_counter_2.Text = Convert.ToString(card.GetRotaryCounter2(ref error));
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Sets rotary counter 2 back; the box updates only on the next read.
        /// </summary>
        private void Button30Click(object sender, EventArgs e)
        {
            card.ResetRotaryCounter2(ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Automatic close of shutter 1; the four Rotary Functions buttons each map to one call.
        /// </summary>
        private void Button31Click(object sender, EventArgs e)
        {
            card.RotaryAutoClose1(ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Automatic open of shutter 1.
        /// </summary>
        private void Button32Click(object sender, EventArgs e)
        {
            card.RotaryAutoOpen1(ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Automatic close of shutter 2.
        /// </summary>
        private void Button33Click(object sender, EventArgs e)
        {
            card.RotaryAutoClose2(ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Automatic open of shutter 2.
        /// </summary>
        private void Button36Click(object sender, EventArgs e)
        {
            card.RotaryAutoOpen2(ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        private void LowvoltagemainTextChanged(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Reads the rotary low-voltage threshold.
        /// </summary>
        private void Button39Click(object sender, EventArgs e)
        {
            lowvoltagerotary.Text= Convert.ToString(card.GetLowVoltageRotary(ref error));
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Convert.ToSingle parses with the current culture, so whether "11.5" or "11,5" is
        /// accepted depends on the system locale.
        /// </summary>
        private void Button37Click(object sender, EventArgs e)
        {
            card.SetLowVoltageMain(Convert.ToSingle(lowvoltagemain.Text), ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Same culture-dependent parsing for the rotary threshold.
        /// </summary>
        private void Button38Click(object sender, EventArgs e)
        {
            card.SetLowVoltageRotary(Convert.ToSingle(lowvoltagerotary.Text), ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Reads the home sensor position.
        /// </summary>
        private void Button41Click(object sender, EventArgs e)
        {
            homeposition.Text= Convert.ToString(card.GetHomeSensorPosition(ref error));
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// The home position must fit a signed 16-bit value, -32768 to 32767.
        /// </summary>
        private void Button40Click(object sender, EventArgs e)
        {
            card.SetHomeSensorPosition(Convert.ToInt16(homeposition.Text), ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// The step count must fit an unsigned 16-bit value, so "-5" or "70000" throws before any
        /// move starts.
        /// </summary>
        private void Button42Click(object sender, EventArgs e)
        {
            card.CWRotation(Convert.ToUInt16(rotatecw.Text), ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Mirror of Button42Click, reading its count from rotateccw.
        /// </summary>
        private void Button43Click(object sender, EventArgs e)
        {
            card.CCWRotation(Convert.ToUInt16(rotateccw.Text), ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Reads the main position counter.
        /// </summary>
        private void Button44Click(object sender, EventArgs e)
        {
            pos_counter.Text= Convert.ToString(card.GetCounter(ref error));
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Sets the main position counter back.
        /// </summary>
        private void Button45Click(object sender, EventArgs e)
        {
            card.ResetCounter(ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }

        /// <summary>
        /// Reads pulses per turn.
        /// </summary>
        private void Button46Click(object sender, EventArgs e)
        {
           impperturn.Text = Convert.ToString(card.GetImpPerTurn(ref error));
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }

        private void Pos_saveCheckedChanged(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Stops motion; Button49Click and both worker loops make the same call when they stop.
        /// </summary>
        private void Button47Click(object sender, EventArgs e)
        {
            card.Stop(ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }

        /// <summary>
        /// Starts test mode: timer1 is stopped because each test tick runs Timer1Tick itself, and
        /// test_timer fires every 100 ms.
        /// </summary>
        private void Button48Click(object sender, EventArgs e)
        {
            timer1.Enabled = false;
            button7.Enabled = false;
            button6.Enabled = true;
            button48.Enabled = false;
            button49.Enabled = true;

            test_timer.Interval = 100;
            test_timer.Enabled = true;
        }

        /// <summary>
        /// Ends test mode, stops motion and cancels backgroundWorker1 if it is running;
        /// cancellation takes effect only at that worker's next CancellationPending check.
        /// </summary>
        private void Button49Click(object sender, EventArgs e)
        {
            test_timer.Enabled = false;
            button49.Enabled = false;
            button48.Enabled = true;
            card.Stop(ref error);

            if (backgroundWorker1.IsBusy)
            {
                backgroundWorker1.CancelAsync();
            }

        }
        
        /// <summary>
        /// One test step: refreshes the counters and, if the device is Ready, picks a random target
        /// and moves toward it by the difference from the external counter.
        /// </summary>
        private void Test_timerTick(object sender, EventArgs e)
        {
            Random r = new Random();
            int ran,counter;

            pos_counter.Text = Convert.ToString(card.GetCounter(ref error));
            counter=card.GetCounterExt(ref error);
            textBox1.Text = Convert.ToString(counter);

            toolStripStatusLabel1.Text = "Start Cnt " + Convert.ToString(card.GetStartCnt(ref error));

            // While a move is still in progress the step only refreshes the display, so moves do
            // not overlap.
            if (card.Ready(ref error) == true)
            {
                // Random.Next excludes the upper bound, so with the default 0 and 100 the target
                // is 0 to 99; if t_min exceeds t_max, Next throws ArgumentOutOfRangeException.
                ran = r.Next(Convert.ToInt16(t_min.Text), Convert.ToInt16(t_max.Text));
                // Example: counter 40 and target 25 gives CWRotation(15); target 70 gives
                // CCWRotation(30); a target equal to the counter goes to CCWRotation(0).
                if (ran < counter)
                {
                    card.CWRotation(Convert.ToUInt16(Math.Abs(counter - (ran))), ref error);
                }
                else
                {
                    card.CCWRotation(Convert.ToUInt16(Math.Abs(ran - counter)), ref error);
                }
                t_label.Text = "Go to : " + Convert.ToString(ran);
                toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
            }

            // Runs the full refresh and then switches timer1 off again, since Timer1Tick
            // re-enables it and only test_timer should drive updates in test mode.
            Timer1Tick(sender, e);
            timer1.Enabled = false;
        }


        /// <summary>
        /// Reads the external counter debounce time.
        /// </summary>
        private void Button50Click(object sender, EventArgs e)
        {
            deb.Text = Convert.ToString(card.GetCounterDebounceTimeExt(ref error));
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }

        /// <summary>
        /// Reads the stop time.
        /// </summary>
        private void Button52Click(object sender, EventArgs e)
        {
            stop_time.Text = Convert.ToString(card.GetStopTime(ref error));
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }

        /// <summary>
        /// The stop time must fit 0 to 65535.
        /// </summary>
        private void Button51Click(object sender, EventArgs e)
        {
            card.SetStopTime(Convert.ToUInt16(stop_time.Text), ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }

        /// <summary>
        /// Frames the input debounce controls on this read's error. Once disabled, these buttons
        /// can only be re-enabled by a later Timer1Tick whose read succeeds.
        /// </summary>
        private void Button53Click(object sender, EventArgs e)
        {
            deb_input.Text = Convert.ToString(card.GetDebounceTimeInputs(ref error));
             if (error == 0x21)
            {
                deb_input.Enabled = false;
                button53.Enabled = false;
                button54.Enabled = false;
            }
            else
            {
                deb_input.Enabled = true;
                button53.Enabled = true;
                button54.Enabled = true;
            }
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }

        /// <summary>
        /// Applies the same 0x21 framing after writing the input debounce time.
        /// </summary>
        private void Button54Click(object sender, EventArgs e)
        {
            card.SetDebounceTimeInputs(Convert.ToUInt16(deb_input.Text),ref error);
            if (error == 0x21)
            {
                deb_input.Enabled = false;
                button53.Enabled = false;
                button54.Enabled = false;
            }
            else
            {
                deb_input.Enabled = true;
                button53.Enabled = true;
                button54.Enabled = true;
            }
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Starts the home search; the home inputs show the outcome on later ticks.
        /// </summary>
        private void Button55Click(object sender, EventArgs e)
        {
            card.FindHome(ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// "NOT Home" passes 1 and the "Home" button passes 0.
        /// </summary>
        private void Button56Click(object sender, EventArgs e)
        {
            card.NegHomeSensorActiveState(1, ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }

        private void Button57Click(object sender, EventArgs e)
        {
            card.NegHomeSensorActiveState(0, ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// The returned order becomes comboBox13's index, so it must lie between 0 and 3.
        /// </summary>
        private void Button58Click(object sender, EventArgs e)
        {
            comboBox13.SelectedIndex = Convert.ToInt32(card.GetAutoCloseOrder(ref error));
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }

        /// <summary>
        /// Sends the chosen list index as the order byte: 0 Shutter 1, 1 Shutter 2, 2 Shutter 1
        /// then 2, 3 Shutter 2 then 1.
        /// </summary>
        private void Button59Click(object sender, EventArgs e)
        {
            card.SetAutoCloseOrder(Convert.ToByte(comboBox13.SelectedIndex), ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Builds the event mask from the seven boxes, one bit each; for example rain and cloud
        /// checked gives 0x01 + 0x02 = 0x03. Each bit is added at most once, so the additions act
        /// like bitwise OR.
        /// </summary>
        private void Button61Click(object sender, EventArgs e)
        {
            byte rot_config=0;

             if (checkBox2.Checked == true)
                rot_config += 0x01;
            
             if (checkBox3.Checked == true)
                rot_config += 0x02;
          

             if (checkBox4.Checked == true)
                rot_config += 0x04;
           

             if (checkBox5.Checked == true)
                rot_config += 0x08;
           

             if (checkBox6.Checked == true)
                rot_config += 0x10;
          

             if (checkBox7.Checked == true)
                rot_config += 0x20;

             if (checkBox9.Checked == true)
                 rot_config += 0x40;
            card.SetAutoCloseEvents(rot_config, ref error);

            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);


            
        }

        /// <summary>
        /// Decodes the mask with the same bit-to-box mapping used in Timer1Tick.
        /// </summary>
        private void Button60Click(object sender, EventArgs e)
        {
            byte rot_config = card.GetAutoCloseEvents(ref error);

            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
            if (Convert.ToBoolean(rot_config & 0x01) == true)
                checkBox2.Checked = true;
            else
                checkBox2.Checked = false;

            if (Convert.ToBoolean(rot_config & 0x02) == true)
                checkBox3.Checked = true;
            else
                checkBox3.Checked = false;

            if (Convert.ToBoolean(rot_config & 0x04) == true)
                checkBox4.Checked = true;
            else
                checkBox4.Checked = false;

            if (Convert.ToBoolean(rot_config & 0x08) == true)
                checkBox5.Checked = true;
            else
                checkBox5.Checked = false;

            if (Convert.ToBoolean(rot_config & 0x10) == true)
                checkBox6.Checked = true;
            else
                checkBox6.Checked = false;
            if (Convert.ToBoolean(rot_config & 0x20) == true)
                checkBox7.Checked = true;
            else
                checkBox7.Checked = false;

            if (Convert.ToBoolean(rot_config & 0x40) == true)
                checkBox9.Checked = true;
            else
                checkBox9.Checked = false;
        }



        /// <summary>
        /// Bit 0 sets "Use two shutters" and bit 1 sets "Power only at home".
        /// </summary>
        private void Button63Click(object sender, EventArgs e)
        {
            byte shut_config = card.GetShutterConfig(ref error);

            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
            if (Convert.ToBoolean(shut_config & 0x01) == true)
                checkBox8.Checked = true;
            else
                checkBox8.Checked = false;

            if (Convert.ToBoolean(shut_config & 0x02) == true)
                checkBox10.Checked = true;
            else
                checkBox10.Checked = false;
        }

        /// <summary>
        /// Both boxes checked gives 0x01 + 0x02 = 0x03; neither gives 0.
        /// </summary>
        private void Button62Click(object sender, EventArgs e)
        {
            byte shut_config = 0;

            if (checkBox8.Checked == true)
                shut_config += 0x01;

            if (checkBox10.Checked == true)
                shut_config += 0x02;

            card.SetShutterConfig(shut_config,ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }

        /// <summary>
        /// Sends the list index as the mode: Auto 0, Radio 1, Cable 2. With no item selected the
        /// index is -1, and Convert.ToByte throws OverflowException. No status is shown afterwards.
        /// </summary>
        private void Button64Click(object sender, EventArgs e)
        {
            card.SetCommunicationMode(Convert.ToByte(cb_com_mode.SelectedIndex),ref error);
        }

        private void ComboBox1SelectedIndexChanged(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Reads all three thermostats, with the same index range rules as the matching block in
        /// Timer1Tick.
        /// </summary>
        private void Button65Click(object sender, EventArgs e)
        {
            textBox10.Text = Convert.ToString(card.GetTherm1Val(ref error));
            textBox12.Text = Convert.ToString(card.GetTherm2Val(ref error));
            textBox13.Text = Convert.ToString(card.GetTherm3Val(ref error));

            comboBox3.SelectedIndex = Convert.ToInt32(card.GetTherm1Out1(ref error));
            comboBox4.SelectedIndex = Convert.ToInt32(card.GetTherm2Out1(ref error));
            comboBox5.SelectedIndex = Convert.ToInt32(card.GetTherm3Out1(ref error));

            comboBox6.SelectedIndex = Convert.ToInt32(card.GetTherm1Out2(ref error));
            comboBox7.SelectedIndex = Convert.ToInt32(card.GetTherm2Out2(ref error));
            comboBox8.SelectedIndex = Convert.ToInt32(card.GetTherm3Out2(ref error));

            comboBox9.SelectedIndex = Convert.ToInt32(card.GetTherm1Mode(ref error));
            comboBox10.SelectedIndex = Convert.ToInt32(card.GetTherm2Mode(ref error));
            comboBox11.SelectedIndex = Convert.ToInt32(card.GetTherm3Mode(ref error));

            textBox14.Text = Convert.ToString(card.GetTherm1Hist(ref error));
            textBox15.Text = Convert.ToString(card.GetTherm2Hist(ref error));
            textBox16.Text = Convert.ToString(card.GetTherm3Hist(ref error));
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        /// <summary>
        /// Writes twelve values, thermostat by thermostat within each kind. If a later box fails to
        /// parse, the exception stops the handler after the earlier values were already sent; for
        /// example bad text in textBox13 comes after the setpoints for thermostats 1 and 2 have
        /// been written.
        /// </summary>
        private void Button66Click(object sender, EventArgs e)
        {
            card.SetTherm1Val(Convert.ToSingle(textBox10.Text), ref error);
            card.SetTherm2Val(Convert.ToSingle(textBox12.Text), ref error);
            card.SetTherm3Val(Convert.ToSingle(textBox13.Text), ref error);

            card.SetTherm1Out1(Convert.ToByte(comboBox3.SelectedIndex), ref error);
            card.SetTherm2Out1(Convert.ToByte(comboBox4.SelectedIndex), ref error);
            card.SetTherm3Out1(Convert.ToByte(comboBox5.SelectedIndex), ref error);

            card.SetTherm1Out2(Convert.ToByte(comboBox6.SelectedIndex), ref error);
            card.SetTherm2Out2(Convert.ToByte(comboBox7.SelectedIndex), ref error);
            card.SetTherm3Out2(Convert.ToByte(comboBox8.SelectedIndex), ref error);

            card.SetTherm1Mode(Convert.ToByte(comboBox9.SelectedIndex), ref error);
            card.SetTherm2Mode(Convert.ToByte(comboBox10.SelectedIndex), ref error);
            card.SetTherm3Mode(Convert.ToByte(comboBox11.SelectedIndex), ref error);

            card.SetTherm1Hist(Convert.ToSingle(textBox14.Text), ref error);
            card.SetTherm2Hist(Convert.ToSingle(textBox15.Text), ref error);
            card.SetTherm3Hist(Convert.ToSingle(textBox16.Text), ref error);
            
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }



        /// <summary>
        /// "dcm.log" is resolved against the current working directory, and nothing happens if no
        /// file is there.
        /// </summary>
        private void Button67Click(object sender, EventArgs e)
        {
            if (File.Exists("dcm.log") == true)
            {
				Process notepad=new Process();
				notepad.StartInfo.FileName="Notepad.exe";
				notepad.StartInfo.Arguments="dcm.log";
				notepad.Start();				
            }
        }

        private void StatusStrip1ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {

        }

        /// <summary>
        /// Calls ConnectionTest in a loop until cancellation is requested, then stops motion and
        /// marks the work as cancelled. The test result in connected is not used.
        /// </summary>
        private void BackgroundWorker1DoWork(object sender, System.ComponentModel.DoWorkEventArgs e)
        {
            BackgroundWorker worker = sender as BackgroundWorker;
           
                  
                while (true)
                {
                    bool connected;
                    connected=card.ConnectionTest(ref error);
                    if (worker.CancellationPending == true)
                    {
                        card.Stop(ref error);
                        e.Cancel = true;
                        break;
                    }
                }
            
        }
       

        /// <summary>
        /// Runs a single connection test and reports it in the first status-strip label.
        /// </summary>
        private void Bt_contestClick(object sender, EventArgs e)
        {
            bool catc;
            catc = card.ConnectionTest(ref error);

            if (catc == true)
            {
                toolStripStatusLabel1.Text = "Connection OK";
            }
            else
            {
                toolStripStatusLabel1.Text = "Connection error";
            }

            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);

        }

        /// <summary>
        /// Worker version of the random test step: the same move logic runs in a loop with no
        /// Timer1Tick refresh, and cancellation is checked once per pass, after any move command of
        /// that pass.
        /// </summary>
        private void Test_taskDoWork(object sender, DoWorkEventArgs e)
        {
            BackgroundWorker worker = sender as BackgroundWorker;
            while (true)
            {
                Random r = new Random();
                int ran, counter;

                pos_counter.Text = Convert.ToString(card.GetCounter(ref error));
                counter = card.GetCounterExt(ref error);
                textBox1.Text = Convert.ToString(counter);

                toolStripStatusLabel1.Text = "Start Cnt " + Convert.ToString(card.GetStartCnt(ref error));

                if (card.Ready(ref error) == true)
                {
                    ran = r.Next(Convert.ToInt16(t_min.Text), Convert.ToInt16(t_max.Text));
                    if (ran < counter)
                    {
                        card.CWRotation(Convert.ToUInt16(Math.Abs(counter - (ran))), ref error);
                    }
                    else
                    {
                        card.CCWRotation(Convert.ToUInt16(Math.Abs(ran - counter)), ref error);
                    }
                    t_label.Text = "Go to : " + Convert.ToString(ran);
                    toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
                }
                if (worker.CancellationPending == true)
                {
                    card.Stop(ref error);
                    e.Cancel = true;
                    break;
                }
            }
        }

        /// <summary>
        /// Starts the full system calibration; the "Full system cal. req." box reflects
        /// IsFullSystemCalReq on later ticks.
        /// </summary>
        private void Button68Click(object sender, EventArgs e)
        {
            card.FullSystemCal(ref error);
            toolStripStatusLabel2.Text = "Function status " + Convert.ToString(error);
        }

        private void button69_Click(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Sets the short title at first display; a later Button2Click adds the library versions to
        /// it.
        /// </summary>
        private void MainFormShown(object sender, EventArgs e)
        {
            this.Text = "DCMlib_test ver. " + version;
        }
    }
}
