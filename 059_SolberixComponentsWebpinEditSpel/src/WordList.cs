/*
 * Reads a named byte-array object from the executing assembly's "pinEditSpell" resource set,
 * turning a missing resource set into an ApplicationException that carries the original error
 * text.
 */
using System;

namespace Solberix.Components.Web.pinEdit.Spell
{
    /// <summary>
    /// Load and access a wordlist from the assembly's resources
    /// </summary>
    public class WordList
    {
        public static byte[] ReadAll(string resourceObjectName)
        {
            try
            {
                System.Resources.ResourceManager res = new System.Resources.ResourceManager("pinEditSpell", System.Reflection.Assembly.GetExecutingAssembly ());
                // An unknown name gives null, which the cast passes through. A non-byte-array
                // object throws InvalidCastException.
                return (byte[])res.GetObject(resourceObjectName);
            }
            catch(System.Resources.MissingManifestResourceException e)
            {
                throw new ApplicationException("Couldn't find any resources.: " + e);
            }
        }
    }
}
