/*
 * One entry of a play list: the constructor fixes the owning PlayList, which is read-only, while
 * id, index and track are set later through set-only properties.
 */
using System;

namespace PriviZo.Platform.Android.AndroidProvider.Media
{
    public class PlayListItem
    {
        int id;
        Track track;
        int index;
        public PlayListItem(PlayList owner)
        {
            this.owner = owner;

        }

        PlayList owner;

        public PlayList Owner
        {
            get { return owner; }
        }

        public int Id
        {
            set { id = value; }
        }

        public int Index
        {
            set { index = value; }
        }

        public Track Track
        {
            set { track = value; }
        }
    }
}
