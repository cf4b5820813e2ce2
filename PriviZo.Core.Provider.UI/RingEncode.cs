using System;
using NAudio.Wave;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// The ring maker's codec (NAudio): decodes a sound file (mp3, aiff, else wave) into its
    /// waveform and saves a cut of it as a wave file. Each job ends with its event, telling
    /// whether it succeeded.
    /// </summary>
    public class RingEncode
    {
        public delegate void FinishHandler(bool isOK);

        public event FinishHandler decodeFinish;

        public event FinishHandler encodeFinish;

        /// <summary>The length of the file decoded last.</summary>
        public TimeSpan Length { get; private set; }

        /// <summary>The loudest sample (0 to 1) of each of the equal parts of the file decoded last.</summary>
        public float[] Peaks { get; private set; }

        private static WaveStream OpenReader(string file)
        {
            string extension = System.IO.Path.GetExtension(file).ToLowerInvariant();
            if (extension == ".mp3") return new Mp3FileReaderBase(file, format => new AcmMp3FrameDecompressor(format));
            if (extension == ".aif" || extension == ".aiff") return new AiffFileReader(file);
            return new WaveFileReader(file);
        }

        public void Decode(string file, int parts)
        {
            bool ok = false;
            try
            {
                using (WaveStream reader = OpenReader(file))
                {
                    ISampleProvider samples = reader.ToSampleProvider();
                    long samplesPerPart = Math.Max(1, reader.Length * 8 / reader.WaveFormat.BitsPerSample / parts);
                    float[] peaks = new float[parts];
                    float[] buffer = new float[4096];
                    long index = 0;
                    int read;
                    while ((read = samples.Read(buffer, 0, buffer.Length)) > 0)
                        for (int i = 0; i < read; i++, index++)
                        {
                            int part = (int)Math.Min(parts - 1, index / samplesPerPart);
                            peaks[part] = Math.Max(peaks[part], Math.Abs(buffer[i]));
                        }
                    Length = reader.TotalTime;
                    Peaks = peaks;
                }
                ok = true;
            }
            finally
            {
                if (decodeFinish != null) decodeFinish(ok);
            }
        }

        /// <summary>
        /// Saves the part of the file from start to end as a 16-bit wave file at target.
        /// </summary>
        public void Encode(string file, TimeSpan start, TimeSpan end, string target)
        {
            bool ok = false;
            try
            {
                using (WaveStream reader = OpenReader(file))
                {
                    reader.CurrentTime = start;
                    WaveFileWriter.CreateWaveFile16(target, reader.ToSampleProvider().Take(end - start));
                }
                ok = true;
            }
            finally
            {
                if (encodeFinish != null) encodeFinish(ok);
            }
        }
    }
}
