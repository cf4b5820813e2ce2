/*
 * Describes one media track: id, title, duration, remote and local locations, artist, album, size,
 * and flags for music, downloaded and playing. It declares INotifyPropertyChanged, but none of the
 * setters shown raises PropertyChanged. TrackSorter supplies a shared comparer that Track.Sorter
 * exposes.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace PriviZo.Platform.Android.AndroidProvider.Media
{
    public class Track : INotifyPropertyChanged
    {
        int id;
        string title;
        int duration;
        string remote;
        /// <summary>
        /// Starts empty rather than null, so a track with no local copy has an empty path.
        /// </summary>
        string localPath = string.Empty;
        Artist artist;
        Album album;
        /// <summary>
        /// New tracks count as music until IsMusic is set to false.
        /// </summary>
        bool isMusic = true;
        bool isDownLoaded = false;
        bool _isPlay = false;
      
        /// <summary>
        /// field: puts NonSerialized on the event's backing field, so subscribers are left out when
        /// the object is serialized.
        /// </summary>
        [field: NonSerialized]
        public event PropertyChangedEventHandler PropertyChanged;
        private long _size;
      
        public Track()
        { }
       
        public int Id
        {
            set { id = value; }
        }

        public string Title
        {
            set { title = value; }
            get { return title; }
        }

        public int     Duration
        {
            set { duration = value; }
        }

        public string Remote
        {
            set { remote = value; }
        }

        public Artist Artist
        {
            set { artist = value; }

            get { return artist; }
        }

        public Album Album
        {
            set { album = value; }

            get { return album; }
        }

        public bool IsMusic
        {
            set { isMusic = value; }
        }

        public static TrackSorter Sorter
        {
            // Returns TrackSorter.Instance, the static field declared below.
            get { return TrackSorter.Instance; }
        }
        
        public string LocalPath
        {
            set { localPath = value; }
        }

        public bool IsDownLoaded
        {
            set { isDownLoaded = value; }
        }

        public bool IsPlay
        {
            set { _isPlay = value; }

            get { return _isPlay; }
        }

        public long Size
        {
            set { _size = value; }
        }
    }

    public partial class TrackSorter : System.Collections.Generic.IComparer<Track>
    {
        private static TrackSorter instance;

        public static TrackSorter Instance
        {
            get { return instance; }
        }
    }
}
