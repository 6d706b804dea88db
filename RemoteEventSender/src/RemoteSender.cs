/*
 * Turns remote-control commands into keyboard input for whichever window has focus, or into
 * process launches. Key commands go through SendKeyDown and SendKeyUp, which each build one
 * keyboard INPUT record and pass it to the Win32 SendInput call; SendKeyStroke pairs them into a
 * press and release. Chords press the modifiers, stroke the main key, then release the modifiers,
 * so the target sees the key while the modifiers are held. Launch commands check fixed executable
 * paths with File.Exists before Process.Start, and shutdown or restart runs the shutdown command.
 * The class keeps no state and all members are static.
 */
namespace RemoteEventSender
{
    using System.Diagnostics;
    using System.Runtime.InteropServices;
    using System.IO;

    public class RemoteSender
    {
        /// <summary>
        /// Power starts this executable only when the file exists at this exact path.
        /// </summary>
        public const string MEDIA_CENTER_PATH = @"C:\Windows\ehome\ehshell.exe";

        /// <summary>
        /// Candidate TotalMedia executables for versions 3.5 and 3, under Program Files and Program
        /// Files (x86), on C: and D:. StartTotalMedia checks them in its own fixed order, not the
        /// order declared here.
        /// </summary>
        public const string TOTALMEDIA_C_PATH32 = @"C:\Program Files\ArcSoft\TotalMedia 3.5\TotalMedia.exe";
        public const string TOTALMEDIA_D_PATH32 = @"D:\Program Files\ArcSoft\TotalMedia 3.5\TotalMedia.exe";
        public const string TOTALMEDIA_C_PATH64 = @"C:\Program Files (x86)\ArcSoft\TotalMedia 3.5\TotalMedia.exe";
        public const string TOTALMEDIA_D_PATH64 = @"D:\Program Files (x86)\ArcSoft\TotalMedia 3.5\TotalMedia.exe";
        public const string TOTALMEDIA3_C_PATH32 = @"C:\Program Files\ArcSoft\TotalMedia 3\TotalMedia.exe";
        public const string TOTALMEDIA3_D_PATH32 = @"D:\Program Files\ArcSoft\TotalMedia 3\TotalMedia.exe";
        public const string TOTALMEDIA3_C_PATH64 = @"C:\Program Files (x86)\ArcSoft\TotalMedia 3\TotalMedia.exe";
        public const string TOTALMEDIA3_D_PATH64 = @"D:\Program Files (x86)\ArcSoft\TotalMedia 3\TotalMedia.exe";


        /// <summary>
        /// Down must come before up so the target sees one complete keystroke. Chord methods call
        /// this between their own modifier down and up calls.
        /// </summary>
        static private void SendKeyStroke(VK sendEvent)
        {
            SendKeyDown(sendEvent);
            SendKeyUp(sendEvent);
        }


        /// <summary>
        /// Builds one keyboard INPUT with dwFlags 0, which means key down. The key is named by its
        /// virtual-key code in wVk with wScan 0. A time of 0 lets the system stamp the event. The
        /// count 1 and Marshal.SizeOf(input) tell SendInput that one record of this struct's size
        /// follows.
        /// </summary>
        static private void SendKeyDown(VK sendEvent)
        {
            NativeMethods.INPUT input = new NativeMethods.INPUT();

            input.type = NativeMethods.INPUT_KEYBOARD;
            input.ki.wScan = 0;
            input.ki.time = 0;
            input.ki.dwFlags = 0;
            // Attaches the extra message information of the calling thread to the synthesized
            // event.
            input.ki.dwExtraInfo = NativeMethods.GetMessageExtraInfo();
            input.ki.wVk = (ushort)sendEvent;
            NativeMethods.SendInput(1, ref input, Marshal.SizeOf(input));
        }


        /// <summary>
        /// Same record as SendKeyDown except for the KEYEVENTF_KEYUP flag, which makes it a release
        /// of that key.
        /// </summary>
        static private void SendKeyUp(VK sendEvent)
        {
            NativeMethods.INPUT input = new NativeMethods.INPUT();

            input.type = NativeMethods.INPUT_KEYBOARD;
            input.ki.wScan = 0;
            input.ki.time = 0;
            input.ki.dwExtraInfo = NativeMethods.GetMessageExtraInfo();
            input.ki.wVk = (ushort)sendEvent;
            input.ki.dwFlags = NativeMethods.KEYEVENTF_KEYUP;
            NativeMethods.SendInput(1, ref input, Marshal.SizeOf(input));
        }


        /// <summary>
        /// Maps one digit to its numpad key. A channel with more digits needs one call per digit:
        /// channel 12 is SetChannel(1) followed by SetChannel(2).
        /// </summary>
        public static void SetChannel(int number)
        {
            switch (number)
            {
                case 0:
                    SendKeyStroke(VK.VK_NUMPAD0);
                    break;

                case 1:
                    SendKeyStroke(VK.VK_NUMPAD1);
                    break;

                case 2:
                    SendKeyStroke(VK.VK_NUMPAD2);
                    break;

                case 3:
                    SendKeyStroke(VK.VK_NUMPAD3);
                    break;

                case 4:
                    SendKeyStroke(VK.VK_NUMPAD4);
                    break;

                case 5:
                    SendKeyStroke(VK.VK_NUMPAD5);
                    break;

                case 6:
                    SendKeyStroke(VK.VK_NUMPAD6);
                    break;

                case 7:
                    SendKeyStroke(VK.VK_NUMPAD7);
                    break;

                case 8:
                    SendKeyStroke(VK.VK_NUMPAD8);
                    break;

                case 9:
                    SendKeyStroke(VK.VK_NUMPAD9);
                    break;

                // Any value outside 0 to 9, such as 10 or -1, sends no key. Under an attached
                // debugger execution stops here so the value can be inspected.
                default:
                    if (Debugger.IsAttached) Debugger.Break();
                    break;
            }
        }


        /// <summary>
        /// Channel changes use the plus and minus keys of the main keyboard, not the numpad ones.
        /// </summary>
        public static void ChannelUp()
        {
            SendKeyStroke(VK.VK_OEM_PLUS);
        }


        public static void ChannelDown()
        {
            SendKeyStroke(VK.VK_OEM_MINUS);
        }


        /// <summary>
        /// Volume and mute are single keystrokes with no modifier.
        /// </summary>
        public static void VolumeUp()
        {
            SendKeyStroke(VK.VK_VOLUME_UP);
        }


        public static void VolumeDown()
        {
            SendKeyStroke(VK.VK_VOLUME_DOWN);
        }


        public static void Mute()
        {
            SendKeyStroke(VK.VK_VOLUME_MUTE);
        }


        /// <summary>
        /// Nothing happens when the Media Center executable is missing.
        /// </summary>
        public static void Power()
        {
            if (File.Exists(MEDIA_CENTER_PATH))
            {
                Process.Start(MEDIA_CENTER_PATH);
            }
        }

        /// <summary>
        /// Runs the Windows shutdown command; -s powers off after the 10 seconds given by -t.
        /// </summary>
        public static void Shutdown()
        {
            Process.Start("shutdown", "-s -t 10");
        }

        /// <summary>
        /// Same command with -r, which restarts instead of powering off.
        /// </summary>
        public static void Restart()
        {
            Process.Start("shutdown", "-r -t 10");
        }


        /// <summary>
        /// Ctrl+P, with Control held down across the whole press and release of P.
        /// </summary>
        public static void PlayPause()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyStroke(VK.VK_P);
            SendKeyUp(VK.VK_CONTROL);
        }


        public static void Left()
        {
            SendKeyStroke(VK.VK_LEFT);
        }


        public static void Right()
        {
            SendKeyStroke(VK.VK_RIGHT);
        }


        public static void Up()
        {
            SendKeyStroke(VK.VK_UP);
        }


        public static void Down()
        {
            SendKeyStroke(VK.VK_DOWN);
        }


        /// <summary>
        /// Alt (VK_MENU) plus F4 closes the window that has focus, so it reaches Media Center only
        /// when that window is in front.
        /// </summary>
        public static void ExitMediaCenter()
        {
            SendKeyDown(VK.VK_MENU);
            SendKeyStroke(VK.VK_F4);
            SendKeyUp(VK.VK_MENU);
        }


        public static void Enter()
        {
            SendKeyStroke(VK.VK_RETURN);
        }


        public static void BackSpace()
        {
            SendKeyStroke(VK.VK_BACK);
        }


        public static void Clear()
        {
            SendKeyStroke(VK.VK_CLEAR);
        }


        public static void Guide()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyStroke(VK.VK_G);
            SendKeyUp(VK.VK_CONTROL);
        }


        public static void SkipForward()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyStroke(VK.VK_F);
            SendKeyUp(VK.VK_CONTROL);
        }


        public static void SkipBack()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyStroke(VK.VK_B);
            SendKeyUp(VK.VK_CONTROL);
        }


        public static void Information()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyStroke(VK.VK_D);
            SendKeyUp(VK.VK_CONTROL);
        }


        /// <summary>
        /// Ctrl+Shift+B. Both modifiers go down before the main key and come up after it, Control
        /// first in both steps.
        /// </summary>
        public static void Rewind()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyDown(VK.VK_SHIFT);
            SendKeyStroke(VK.VK_B);
            SendKeyUp(VK.VK_CONTROL);
            SendKeyUp(VK.VK_SHIFT);
        }


        /// <summary>
        /// Ctrl+Shift+D. Methods ending in _tm send different chords from their plain counterparts:
        /// Stop is Ctrl+Shift+S while Stop_tm is Ctrl+S.
        /// </summary>
        public static void Rewind_tm()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyDown(VK.VK_SHIFT);
            SendKeyStroke(VK.VK_D);
            SendKeyUp(VK.VK_CONTROL);
            SendKeyUp(VK.VK_SHIFT);
        }


        public static void Forward()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyDown(VK.VK_SHIFT);
            SendKeyStroke(VK.VK_F);
            SendKeyUp(VK.VK_CONTROL);
            SendKeyUp(VK.VK_SHIFT);
        }


        /// <summary>
        /// Ctrl+R.
        /// </summary>
        public static void Record()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyStroke(VK.VK_R);
            SendKeyUp(VK.VK_CONTROL);
        }


        public static void Play()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyDown(VK.VK_SHIFT);
            SendKeyStroke(VK.VK_P);
            SendKeyUp(VK.VK_CONTROL);
            SendKeyUp(VK.VK_SHIFT);
        }


        public static void Stop()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyDown(VK.VK_SHIFT);
            SendKeyStroke(VK.VK_S);
            SendKeyUp(VK.VK_CONTROL);
            SendKeyUp(VK.VK_SHIFT);
        }


        /// <summary>
        /// Ctrl+S, with no Shift, unlike Stop.
        /// </summary>
        public static void Stop_tm()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyStroke(VK.VK_S);
            SendKeyUp(VK.VK_CONTROL);
        }

        public static void BrowserHome()
        {
            SendKeyStroke(VK.VK_BROWSER_HOME);
        }


        public static void Setup_tm()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyStroke(VK.VK_K);
            SendKeyUp(VK.VK_CONTROL);
        }


        /// <summary>
        /// Win+Alt+Enter, with the left Windows key and Alt held while Enter is stroked.
        /// </summary>
        public static void StartMediaCenter()
        {
            SendKeyDown(VK.VK_LWIN);
            SendKeyDown(VK.VK_MENU);
            SendKeyStroke(VK.VK_RETURN);
            SendKeyUp(VK.VK_LWIN);
            SendKeyUp(VK.VK_MENU);
        }


        /// <summary>
        /// Tries eight paths in order: C: Program Files 3.5, then 3, then C: Program Files (x86)
        /// 3.5, then 3, then the same four on D:. Only the first path that exists is started.
        /// Version 3.5 wins over 3 in the same folder. If none exists, nothing happens.
        /// </summary>
        public static void StartTotalMedia()
        {
            if (File.Exists(TOTALMEDIA_C_PATH32))
            {
                Process.Start(TOTALMEDIA_C_PATH32);
            }
            else
            if (File.Exists(TOTALMEDIA3_C_PATH32))
            {
                Process.Start(TOTALMEDIA3_C_PATH32);
            }
            else
            if (File.Exists(TOTALMEDIA_C_PATH64))
            {
                Process.Start(TOTALMEDIA_C_PATH64);
            }
            else
            if (File.Exists(TOTALMEDIA3_C_PATH64))
            {
                Process.Start(TOTALMEDIA3_C_PATH64);
            }
            else
            if (File.Exists(TOTALMEDIA_D_PATH32))
            {
                Process.Start(TOTALMEDIA_D_PATH32);
            }
            else
            if (File.Exists(TOTALMEDIA3_D_PATH32))
            {
                Process.Start(TOTALMEDIA3_D_PATH32);
            }
            else
            if (File.Exists(TOTALMEDIA_D_PATH64))
            {
                Process.Start(TOTALMEDIA_D_PATH64);
            }
            else
            if (File.Exists(TOTALMEDIA3_D_PATH64))
            {
                Process.Start(TOTALMEDIA3_D_PATH64);
            }
        }


        /// <summary>
        /// Ctrl+Q.
        /// </summary>
        public static void Home_tm()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyStroke(VK.VK_Q);
            SendKeyUp(VK.VK_CONTROL);
        }


        /// <summary>
        /// F12 alone, with no modifier.
        /// </summary>
        public static void Aspect_tm()
        {
            SendKeyStroke(VK.VK_F12);
        }


        /// <summary>
        /// RecordedTV, TV, Music, Video and Pictures each send Control plus one letter: O, T, M, E
        /// and I.
        /// </summary>
        public static void RecordedTV()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyStroke(VK.VK_O);
            SendKeyUp(VK.VK_CONTROL);
        }


        public static void TV()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyStroke(VK.VK_T);
            SendKeyUp(VK.VK_CONTROL);
        }


        public static void Music()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyStroke(VK.VK_M);
            SendKeyUp(VK.VK_CONTROL);
        }


        public static void Video()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyStroke(VK.VK_E);
            SendKeyUp(VK.VK_CONTROL);
        }


        public static void Pictures()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyStroke(VK.VK_I);
            SendKeyUp(VK.VK_CONTROL);
        }


        /// <summary>
        /// Ctrl+Shift+M. It differs from Music, which is Ctrl+M, only by Shift.
        /// </summary>
        public static void DVD()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyDown(VK.VK_SHIFT);
            SendKeyStroke(VK.VK_M);
            SendKeyUp(VK.VK_CONTROL);
            SendKeyUp(VK.VK_SHIFT);
        }


        /// <summary>
        /// Ctrl+Y.
        /// </summary>
        public static void DVD_tm()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyStroke(VK.VK_Y);
            SendKeyUp(VK.VK_CONTROL);
        }


        /// <summary>
        /// The colour buttons send Ctrl+A to Ctrl+D. Green repeats SkipBack's Ctrl+B and Blue
        /// repeats Information's Ctrl+D, so the target receives identical input for each pair.
        /// </summary>
        public static void Red()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyStroke(VK.VK_A);
            SendKeyUp(VK.VK_CONTROL);
        }


        public static void Green()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyStroke(VK.VK_B);
            SendKeyUp(VK.VK_CONTROL);
        }


        public static void Yellow()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyStroke(VK.VK_C);
            SendKeyUp(VK.VK_CONTROL);
        }


        public static void Blue()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyStroke(VK.VK_D);
            SendKeyUp(VK.VK_CONTROL);
        }


        /// <summary>
        /// Ctrl+Shift+Z.
        /// </summary>
        public static void Zoom()
        {
            SendKeyDown(VK.VK_CONTROL);
            SendKeyDown(VK.VK_SHIFT);
            SendKeyStroke(VK.VK_Z);
            SendKeyUp(VK.VK_CONTROL);
            SendKeyUp(VK.VK_SHIFT);
        }


        /// <summary>
        /// Shift plus the main-row 8 key, which gives an asterisk on a US layout. The character
        /// depends on the active keyboard layout because only virtual-key codes are sent.
        /// </summary>
        public static void Asterix()
        {
            SendKeyDown(VK.VK_SHIFT);
            SendKeyStroke(VK.VK_8);
            SendKeyUp(VK.VK_SHIFT);
        }


        /// <summary>
        /// Shift plus the main-row 3 key, which gives # on a US layout and may give another
        /// character on other layouts.
        /// </summary>
        public static void Sharp()
        {
            SendKeyDown(VK.VK_SHIFT);
            SendKeyStroke(VK.VK_3);
            SendKeyUp(VK.VK_SHIFT);
        }
    }
}
