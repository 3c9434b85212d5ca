/*
 * Writes a zip held in memory to a randomly named temp file, opens it once and then unpacks its
 * entries into a destination folder. GetEntryCount gives the number of entries, and Extract
 * reports progress through a callback, one call for most entries. Errors are wrapped in
 * InstallationException and go to the optional error delegate, or are thrown when there is none.
 * Dispose closes the archive and deletes the temp file.
 */
using System;
using System.Collections.Generic;
using System.IO.Compression;
using System.IO;

namespace LorraTia.Results.Utilities
{
	public class ZipExtractor : IDisposable
	{
		private byte[] _zipData;
		private string _tempPath;
		private ZipArchive _archive;
		/// <summary>
		/// When set, errors are passed here with false instead of being thrown.
		/// </summary>
		private Installation.ErrorEncountered _error;

		public ZipExtractor (byte[] zip, Installation.ErrorEncountered error = null)
		{
			_error = error;
			_zipData = zip;
			// A name already in use is deleted first, so a clash replaces the old file.
			_tempPath = Path.Combine (Path.GetTempPath (), GetRandomName () + ".zip");

			if (File.Exists (_tempPath)) {
				File.Delete (_tempPath);
			}

			try {
				File.WriteAllBytes (_tempPath, _zipData);
				GC.Collect ();
			} catch (Exception ex) {
				Exception writeError = new InstallationException ("The system was unable to write installation files to the hard drive. Please ensure that you have the access permissions necessary to install programs.", ex);
				if (_error != null) {
					_error (writeError, false);
				} else {
					throw writeError;
				}
			}

			_archive = ZipFile.Open (_tempPath, ZipArchiveMode.Read);
		}

		/// <summary>
		/// r.Next(1, 9) returns 1 to 8, so the name is ten such digits, e.g. "3718264517".
		/// </summary>
		private string GetRandomName()
		{
			var r = new Random ();
			var name = "";
			for (var x = 0; x < 10; x++) {
				name = name + r.Next (1, 9);
			}

			return name;
		}

		/// <summary>
		/// The entry whose name equals the subdirectory passed to Extract gets no callback, so the
		/// callback count can be one less than this number.
		/// </summary>
		public int GetEntryCount()
		{
			return _archive.Entries.Count;
		}

		/// <summary>
		/// Checks both values with the separator appended and ignoring case: with root C:\App,
		/// C:\App\bin\a.dll is inside but C:\AppData\a.dll is not.
		/// </summary>
		private static bool IsInsideFolder(string root, string filePath)
		{
			string fullPath = Path.GetFullPath (filePath);
			string trimmedRoot = root.TrimEnd ('\\', '/');
			if (string.Equals (fullPath.TrimEnd ('\\', '/'), trimmedRoot, StringComparison.OrdinalIgnoreCase)) {
				return true;
			}
			return fullPath.StartsWith (trimmedRoot + Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase);
		}

		public void Extract (string destination, Installation.NotifyProgress cb, string subdirectory = null)
		{
			string root = Path.GetFullPath (string.IsNullOrEmpty (destination) ? "." : destination);

			foreach (ZipArchiveEntry entry in _archive.Entries) {
				// Removes subdirectory.Length characters from the front of the name after swapping
				// slashes, e.g. subdirectory "web/" turns "web/bin/a.dll" into "bin\a.dll".
				string filePath = Path.Combine (destination, entry.FullName.Replace ('/', '\\').Remove (0, subdirectory == null ? 0 : subdirectory.Length));
				string path = Path.GetDirectoryName (filePath);

				if (entry.FullName == subdirectory) {
					continue;
				}

				// A path that resolves outside the root is skipped, but the callback still fires
				// so progress stays in step.
				if (!IsInsideFolder (root, filePath)) {
					if (cb != null) {
						cb ();
					}
					continue;
				}

				if (!Directory.Exists (path)) {
					try {
						Directory.CreateDirectory (path);
					} catch (Exception ex) {
						Exception error = new InstallationException ("The system was unable to create a directory that is necessary for the installation to proceed. Please ensure that you have the necessary permissions to install a program and that there are no anti-virus programs interfering with the installation.", ex);
						if (_error != null) {
							_error (error, false);
						} else {
							throw error;
						} 
					}
				}

				// Names ending in a backslash are folder entries; for them only the directory
				// above is created.
				if (!filePath.EndsWith ("\\")) {
					if (File.Exists (filePath)) {
						try {
							File.Delete (filePath);
						} catch (Exception ex) {
							Exception error = new InstallationException (string.Format ("The system was unable to delete \"{0}\". ", filePath) +
								"Please ensure that it is not in use by another program and try again.", ex, true);
							if (_error != null) {
								_error (error, false);
								// With an error delegate, a file that cannot be deleted ends the
								// whole extraction, and later entries are not written.
								return;
							} else {
								throw error;
							}
						}
					}
					using (MemoryStream ms = new MemoryStream()) {
						try {
							entry.Open ().CopyTo (ms);
							File.WriteAllBytes (filePath, ms.ToArray ());
						} catch (Exception ex) {
							Exception error = new InstallationException ("The system was unable to create a necessary file. Please ensure that you have the necessary permissions to install a program and that there are no anti-virus programs interfering with the installation.", ex);
							if (_error != null) {
								_error (error, false);
							} else {
								throw error;
							} 
						}
					}
				}
			
				if (cb != null) {
					cb ();
				}
			}

			GC.Collect ();
		}

		#region IDisposable implementation

		private bool disposedValue = false;

		/// <summary>
		/// Runs once; errors from deleting the temp file are swallowed.
		/// </summary>
		protected virtual void Dispose(bool disposing)
		{
			if (!disposedValue) {
				if (disposing) {
					try {
						File.Delete (_tempPath);
					} catch {

					}
					_archive.Dispose ();
				}

				disposedValue = true;
			}
		}

		public void Dispose ()
		{
			Dispose (true);
		}

		#endregion
	}
}
