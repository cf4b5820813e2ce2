using System;
using System.Collections.Generic;
using PriviZo.Core.Framework;

namespace PriviZo.Core.Provider
{
    /// <summary>
    /// The phone's ringtones and the player that plays them, got by VoiceControl through
    /// IApplication.GetProvider. Ringtones are handed out as local copies of the phone's files.
    /// </summary>
    public interface IMediaHelper : IProvider
    {
        /// <summary>The phone's platform and IMEI, which the online catalogue asks for.</summary>
        string Platform { get; }
        string Imei { get; }
        IList<RingInfo> GetRings();
        void AddRing(string file);
        void DeleteRing(RingInfo ring);
        /// <summary>Plays the file in the window whose handle is given.</summary>
        void Play(string file, IntPtr hwnd);
        void Stop();
    }
}
