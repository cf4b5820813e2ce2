/*
 * Holds one file step read from uninstall XML: a path and an operation type. The type defaults to
 * Delete, and it can be set but not read back.
 */
using System;

namespace PriviZo.Platform.WM.WMProvider.Application
{
    public class UnFileOperationItem
    {
        public enum FileOperationType:int
            {
            Delete = 0,
            RemoveDir,
            UnKnown
        }
        public UnFileOperationItem()
        {

        }

        public string Path 
        { 
            get{ return path;}
            set{ path = value;} 
        }

        public FileOperationType Type
        {
            set { type = value; }
        }

        private string path = string.Empty;
        private FileOperationType type = FileOperationType.Delete;
    }
}
