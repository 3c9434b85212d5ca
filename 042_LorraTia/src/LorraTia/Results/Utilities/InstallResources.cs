/*
 * Holds a zip archive of installer resources in a temporary file and hands back single entries
 * from it as byte arrays. The constructor writes the archive to the temp folder. Each property
 * then opens that file, decompresses one fixed entry through GetBytes and closes the archive
 * again, so nothing stays open between reads. Dispose removes the temporary file, so reads must
 * happen before it.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.IO.Compression;

namespace LorraTia.Results.Utilities
{
	public class InstallResources : IDisposable
	{
		/// <summary>
		/// Set once by the constructor, read by every property and deleted by Dispose.
		/// </summary>
		private string _path;

		/// <summary>
		/// Each read reopens the archive and decompresses the entry again, so a caller that needs
		/// the bytes twice should keep the returned array.
		/// </summary>
		public byte[] ReportsRuntime {
			get {
				try {
					using (ZipArchive archive = ZipFile.Open (_path, ZipArchiveMode.Read)) {
						// GetEntry matches the stored name exactly, including the backslash
						// separator and the fixed folder prefix, so a renamed entry yields null.
						return GetBytes (archive.GetEntry ("{94ef7b56-c90d-4847-be2f-9fa471a6238f}\\reports.msi"));
					}
				} finally {
					// Runs whether or not the read threw, after the using block has closed the
					// archive.
					GC.Collect ();
				}
			}
		}

		public byte[] VCRedist {
			get {
				try {
					using (ZipArchive archive = ZipFile.Open (_path, ZipArchiveMode.Read)) {
						return GetBytes (archive.GetEntry ("{94ef7b56-c90d-4847-be2f-9fa471a6238f}\\redist.exe"));
					}
				} finally {
					GC.Collect ();
				}
			}
		}

		public byte[] DatabaseScript {
			get {
				try {
					using (ZipArchive archive = ZipFile.Open (_path, ZipArchiveMode.Read)) {
						return GetBytes (archive.GetEntry ("{94ef7b56-c90d-4847-be2f-9fa471a6238f}\\database.sql"));
					}
				} finally {
					GC.Collect ();
				}
			}
		}

		public byte[] WebConfigFile {
			get {
				try {
					using (ZipArchive archive = ZipFile.Open (_path, ZipArchiveMode.Read)) {
						return GetBytes (archive.GetEntry ("{94ef7b56-c90d-4847-be2f-9fa471a6238f}\\web.config"));
					}
				} finally {
					GC.Collect ();
				}
			}
		}

		public byte[] Uninstaller {
			get {
				try {
					using (ZipArchive archive = ZipFile.Open (_path, ZipArchiveMode.Read)) {
						return GetBytes (archive.GetEntry ("{94ef7b56-c90d-4847-be2f-9fa471a6238f}\\uninstall.exe"));
					}
				} finally {
					GC.Collect ();
				}
			}
		}

		/// <summary>
		/// Returns the raw bytes of an inner .zip that is still packed; a caller must unpack it,
		/// for instance by passing the array to ZipExtractor.
		/// </summary>
		public byte[] WebApplicationFiles {
			get {
				try {
					using (ZipArchive archive = ZipFile.Open (_path, ZipArchiveMode.Read)) {
						return GetBytes (archive.GetEntry ("{94ef7b56-c90d-4847-be2f-9fa471a6238f}\\rwm.zip"));
					}
				} finally {
					GC.Collect ();
				}
			}
		}

		public byte[] ProgramFilesOne {
			get {
				try {
					using (ZipArchive archive = ZipFile.Open (_path, ZipArchiveMode.Read)) {
						return GetBytes (archive.GetEntry ("{94ef7b56-c90d-4847-be2f-9fa471a6238f}\\program1.zip"));
					}
				} finally {
					GC.Collect ();
				}
			}
		}

		public byte[] ProgramFilesTwo {
			get {
				try {
					using (ZipArchive archive = ZipFile.Open (_path, ZipArchiveMode.Read)) {
						return GetBytes (archive.GetEntry ("{94ef7b56-c90d-4847-be2f-9fa471a6238f}\\program2.zip"));
					}
				} finally {
					GC.Collect ();
				}
			}
		}

		public byte[] ProgramFilesThree {
			get {
				try {
					using (ZipArchive archive = ZipFile.Open (_path, ZipArchiveMode.Read)) {
						return GetBytes (archive.GetEntry ("{94ef7b56-c90d-4847-be2f-9fa471a6238f}\\program3.zip"));
					}
				} finally {
					GC.Collect ();
				}
			}
		}

		public byte[] ProgramFilesFour {
			get {
				try {
					using (ZipArchive archive = ZipFile.Open (_path, ZipArchiveMode.Read)) {
						return GetBytes (archive.GetEntry ("{94ef7b56-c90d-4847-be2f-9fa471a6238f}\\program4.zip"));
					}
				} finally {
					GC.Collect ();
				}
			}
		}

		public byte[] ProgramFilesFive {
			get {
				try {
					using (ZipArchive archive = ZipFile.Open (_path, ZipArchiveMode.Read)) {
						return GetBytes (archive.GetEntry ("{94ef7b56-c90d-4847-be2f-9fa471a6238f}\\program5.zip"));
					}
				} finally {
					GC.Collect ();
				}
			}
		}

		public byte[] ProgramFilesSix {
			get {
				try {
					using (ZipArchive archive = ZipFile.Open (_path, ZipArchiveMode.Read)) {
						return GetBytes (archive.GetEntry ("{94ef7b56-c90d-4847-be2f-9fa471a6238f}\\program6.zip"));
					}
				} finally {
					GC.Collect ();
				}
			}
		}

		public byte[] DataFiles {
			get {
				try {
					using (ZipArchive archive = ZipFile.Open (_path, ZipArchiveMode.Read)) {
						return GetBytes (archive.GetEntry ("{94ef7b56-c90d-4847-be2f-9fa471a6238f}\\data.zip"));
					}
				} finally {
					GC.Collect ();
				}
			}
		}

		public InstallResources (byte[] archive)
		{
			// The name carries the current tick count, so two instances created within the same
			// tick share one path and the second write replaces the first file.
			_path = Path.Combine (Path.GetTempPath (), string.Format ("results-{0}-rsrc.zip", DateTime.Now.Ticks));
			File.WriteAllBytes (_path, archive);
			GC.Collect ();
		}

		/// <summary>
		/// Copies the whole decompressed entry into a MemoryStream before returning it, so memory
		/// use grows with the entry's size; the entry must not be null.
		/// </summary>
		private byte[] GetBytes(ZipArchiveEntry entry)
		{
			try {
				using (Stream zipStream = entry.Open ()) {
					using (var ms = new MemoryStream ()) {
						zipStream.CopyTo (ms);
						return ms.ToArray ();
					}
				}
			} finally {
				GC.Collect ();
			}
		}

		/// <summary>
		/// The disposing flag is not checked; a delete failure such as a locked file is swallowed
		/// and leaves the file in the temp folder. There is no finalizer, so the file also stays if
		/// Dispose is never called.
		/// </summary>
		protected virtual void Dispose(bool disposing)
		{
			if (File.Exists (_path)) {
				try {
					File.Delete (_path);
				} catch {

				}
			}
		}

		public void Dispose ()
		{
			Dispose (true);
		}
	}
}
