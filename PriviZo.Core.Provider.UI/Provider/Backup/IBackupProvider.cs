using System;
using System.Collections.Generic;
using PriviZo.Core.Framework;

namespace PriviZo.Core.Provider.Backup
{
    /// <summary>
    /// The backups of the phone on this computer, handed in by the host.
    /// </summary>
    public interface IBackupProvider : IProvider
    {
        /// <summary>
        /// The folder backups go to when none was chosen.
        /// </summary>
        string DefaultBackupFolder { get; }

        string GetBackupFolder(string phoneSerio);

        void SetBackupFolder(string phoneSerio, string folder);

        /// <summary>
        /// The connected phone's backup files, newest first.
        /// </summary>
        IList<string> GetBackupFiles();

        /// <summary>
        /// The kinds of data a backup holds (contacts, messages, ...).
        /// </summary>
        IList<string> GetBackupKinds(string backupFile);

        /// <summary>
        /// Restores the given kinds of a backup to the phone and gives the number of items restored.
        /// A file that is already on the phone is settled by resolveConflict.
        /// </summary>
        int Restore(string backupFile, IList<string> kinds, Func<string, RestoreConflictMode> resolveConflict);
    }
}
