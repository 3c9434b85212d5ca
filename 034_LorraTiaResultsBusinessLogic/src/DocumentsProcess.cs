/*
 * Sets up results_documents mappings and moves a staged upload into the attachment store on save.
 * When the request's internalnotes hold a JSON object with a non-empty string Identifier, init
 * records it. Persist then moves the file named Identifier + ".tmp" from the upload directory into
 * a new _AutoSave subfolder of the attachment directory. It rewrites location to the relative path
 * and puts the previous internal notes back before the base save runs. Requests without such an
 * Identifier persist unchanged.
 */
using System;
using LorraTia.Results.Framework;
using System.IO;
using Newtonsoft.Json.Linq;
using Newtonsoft.Json;

namespace LorraTia.Results.BusinessLogic
{
    [ProcessClass("results_documents")]
    [Revision("1.0.0.0")]
    public class DocumentsProcess : RequestProcessor
    {
        public delegate string NoArgFunctionHandler();

        /// <summary>
        /// Both callbacks are static, so all instances share them, and the host must assign them
        /// before any upload reaches Persist.
        /// </summary>
        public static NoArgFunctionHandler GetAttachmentDirectoryCallback;
        public static NoArgFunctionHandler GetUploadDirectoryCallback;
        /// <summary>
        /// Holds the notes that replace the JSON marker in internalnotes, so the marker itself is
        /// not what gets saved.
        /// </summary>
        private String originalInternalNotes = null;
        /// <summary>
        /// Stays null unless init finds a string Identifier, and Persist only does the file move
        /// when it is non-null.
        /// </summary>
        private String uploadIdentifier = null;
        

        private void init(QueryParams req)
        {
            requested = MappingMeta.get("results_documents", req);
            requested.readFromRequest();
            final = MappingMeta.get("results_documents", req);
            results_documents rdRequested = requested as results_documents;
            results_documents rdFinal = final as results_documents;
            if (rdRequested != null && rdFinal != null) 
            {
                if (String.IsNullOrEmpty(rdRequested.internalnotes))
                {
                    // requested internalnotes are empty, don't do anything
                    return;
                }
                // get the json uuid
                JObject jo;
                // For example, notes of {"Identifier":"abc"} parse to a JObject, while plain text
                // such as "call back" throws and leaves the notes as they are.
                try
                {
                    jo = JsonConvert.DeserializeObject(rdRequested.internalnotes) as JObject;
                }
                catch (JsonException)
                {
                    // requested internalnotes are plain text, don't do anything
                    return;
                }
                // Valid JSON that is not an object, such as [1,2] or 42, yields null here and is
                // ignored.
                if (jo == null)
                {
                    return;
                }
                JValue uuidObj = jo.GetValue("Identifier") as JValue;
                if (uuidObj == null || uuidObj.Value == null || String.IsNullOrEmpty(uuidObj.Value.ToString()))
                {
                    // requested uuid is empty, don't do anything.
                    return;
                }
                // save the uuid
                this.uploadIdentifier = uuidObj.Value as string;

                // The request carries the upload identifier as a json string in internalnotes,
                // so keep the stored internal notes to restore them before saving.
                this.originalInternalNotes = rdFinal.internalnotes;
            }
        }

        protected override void InitiateEditProcess(QueryParams req)
        {
            init(req);
            current = MappingMeta.get("results_documents", req);
            current.readFromDatabase();
            results_documents rdCurrent = current as results_documents;
            // On edit the notes to restore come from the stored row in current, replacing the
            // value taken from final in init, and only when an upload was found.
            if (this.uploadIdentifier != null && rdCurrent != null)
            {
                this.originalInternalNotes = rdCurrent.internalnotes;
            }
        }

        protected override void InitiateAddProcess(QueryParams req)
        {
            init(req);
        }

        protected override object Persist()
        {
            if (uploadIdentifier != null)
            {
                results_documents rdFinal = final as results_documents;
                string fileName = rdFinal.location;
                // CombineWithinFolder keeps the resolved source path inside the upload directory.
                string oldFilePath = CombineWithinFolder(GetUploadDirectoryCallback(), uploadIdentifier + ".tmp");

                // Ticks give each save its own subfolder, for example
                // _AutoSave\638000000000000000.
                string relativeNewSubFolderPath = "_AutoSave\\" + DateTime.Now.Ticks;
                string absoluteNewSubFolderPath = Path.Combine(GetAttachmentDirectoryCallback(), relativeNewSubFolderPath);
                if (!Directory.Exists(absoluteNewSubFolderPath))
                {
                    Directory.CreateDirectory(absoluteNewSubFolderPath);
                }

                string newFilePath = CombineWithinFolder(absoluteNewSubFolderPath, fileName);

                // File.Move throws if the temp file is missing or the target exists, and then
                // location and notes stay unchanged and base.Persist is not reached.
                File.Move(oldFilePath, newFilePath);

                // For a file named report.pdf, location becomes _AutoSave\<ticks>\report.pdf,
                // relative to the attachment directory.
                rdFinal.location = Path.Combine(relativeNewSubFolderPath, rdFinal.location);
                rdFinal.internalnotes = originalInternalNotes;
            }

            return base.Persist();
        }

        private static string CombineWithinFolder(string folder, string name)
        {
            string basePath = Path.GetFullPath(String.IsNullOrEmpty(folder) ? "." : folder);
            if (!basePath.EndsWith(Path.DirectorySeparatorChar.ToString()))
            {
                basePath += Path.DirectorySeparatorChar;
            }
            string fullPath = Path.GetFullPath(Path.Combine(basePath, name ?? String.Empty));
            if (!fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase))
            {
                throw new ArgumentException("Invalid document file name.");
            }
            return fullPath;
        }
    }
}
