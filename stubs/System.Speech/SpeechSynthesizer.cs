// Stand-in for System.Speech.Synthesis (absent in Mono): the members 002 calls. The installed voices
// are espeak-ng's, and speaking runs espeak-ng (rate -10..10 and volume 0..100 mapped to its words a
// minute and amplitude). Without espeak-ng there are no voices. With no sound device espeak-ng
// speaks to nothing, as a synthesizer on a machine without speakers does.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Linq;

namespace System.Speech.Synthesis
{
    /// <summary>
    /// VoiceInfo here carries only a name and an espeak-ng voice file, while the System.Speech
    /// class also reports culture, gender, age and description.
    /// </summary>
    public class VoiceInfo
    {
        internal VoiceInfo(string name, string file) { Name = name; File = file; }
        public string Name { get; private set; }
        internal string File { get; private set; }
    }

    /// <summary>
    /// InstalledVoice here has only VoiceInfo, while System.Speech's class also has Enabled, so
    /// every listed voice counts as usable.
    /// </summary>
    public class InstalledVoice
    {
        internal InstalledVoice(VoiceInfo info) { VoiceInfo = info; }
        public VoiceInfo VoiceInfo { get; private set; }
    }

    public sealed class SpeechSynthesizer : IDisposable
    {
        VoiceInfo voice;
        int rate;
        int volume = 100;

        public int Rate
        {
            get { return rate; }
            set { if (value < -10 || value > 10) throw new ArgumentOutOfRangeException("value"); rate = value; }
        }

        public int Volume
        {
            get { return volume; }
            set { if (value < 0 || value > 100) throw new ArgumentOutOfRangeException("value"); volume = value; }
        }

        /// <summary>espeak-ng's voices ("espeak-ng --voices": name and voice file).</summary>
        public ReadOnlyCollection<InstalledVoice> GetInstalledVoices()
        {
            var list = new List<InstalledVoice>();
            string output;
            if (Run("--voices", null, out output) == 0)
                foreach (var line in output.Split('\n').Skip(1))
                {
                    var parts = line.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
                    if (parts.Length >= 5) list.Add(new InstalledVoice(new VoiceInfo(parts[3], parts[4])));
                }
            return list.AsReadOnly();
        }

        public void SelectVoice(string name)
        {
            var found = GetInstalledVoices().FirstOrDefault(v => v.VoiceInfo.Name == name);
            if (found == null) throw new ArgumentException("Cannot set voice. No matching voice is installed or the voice was disabled.", "name");
            voice = found.VoiceInfo;
        }

        public void Speak(string textToSpeak)
        {
            var args = string.Format("-s {0} -a {1}", 175 + rate * 15, volume * 2);
            if (voice != null) args = "-v " + voice.File + " " + args;
            string output;
            if (Run(args, textToSpeak, out output) != 0)
                throw new InvalidOperationException(output.Trim());
        }

        /// <summary>
        /// Dispose does nothing here, while System.Speech's Dispose releases the synthesizer's
        /// resources.
        /// </summary>
        public void Dispose() { }

        static int Run(string arguments, string input, out string output)
        {
            var info = new ProcessStartInfo("espeak-ng", arguments)
            {
                UseShellExecute = false,
                RedirectStandardInput = true,
                RedirectStandardOutput = true,
                RedirectStandardError = true,
                StandardOutputEncoding = System.Text.Encoding.UTF8,
                StandardErrorEncoding = System.Text.Encoding.UTF8,
            };
            try
            {
                using (var process = Process.Start(info))
                {
                    var stdin = new System.IO.StreamWriter(process.StandardInput.BaseStream, new System.Text.UTF8Encoding(false));
                    stdin.Write(input ?? string.Empty);
                    stdin.Close();
                    var error = process.StandardError.ReadToEndAsync();
                    output = process.StandardOutput.ReadToEnd();
                    process.WaitForExit();
                    if (process.ExitCode != 0) output = error.Result;
                    return process.ExitCode;
                }
            }
            catch (System.ComponentModel.Win32Exception e)
            {
                output = e.Message;
                return -1;
            }
        }
    }
}
