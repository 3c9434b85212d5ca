/*
 * Writes error events to the Windows event log, either directly or by storing the event details on
 * an exception for a later call. The seven-argument WriteEvent attaches category, id and arguments
 * to a given exception's Data. The three-argument overload reads those entries back and passes a
 * null exception, which takes the logging branch. Logging adds a hex code, a help link and the
 * calling method, and can attach an RSA-encrypted detail blob built with the nested transform and
 * memory stream.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Collections.Generic;
using System.Security.Cryptography;

namespace BelnoRen.Messages 
{    
    internal static class EventLogging
    {
        private const string LocalHost = ".";
        private const string BelnoRen = "BelnoRen";

        /// <summary>
        /// When true, each logged event also carries the encrypted exception and stack text as
        /// binary data.
        /// </summary>
        public static bool IncludeDetails = false;
        
        /// <summary>
        /// One EventLog per thread. It is created with the log and source of that thread's first
        /// logged event and reused afterwards, even when a later call names another source.
        /// </summary>
        [ThreadStatic] private static EventLog _belnoRenLog;

        /// <summary>
        /// Expects Data entries stored by the other overload. The casts throw if they are missing.
        /// </summary>
        internal static void WriteEvent(string source, Exception e, EventLogEntryType eventType)
        {
            WriteEvent(
                BelnoRen, 
                source, 
                (int)e.Data["Category"], 
                eventType,
                (long)e.Data["EventId"], 
                (object[]) e.Data["Arguments"],
                null);
        }

        internal static void WriteEvent(string eventLog, string eventSource, int category, EventLogEntryType eventType, long eventId, object[] arguments, Exception error)
        {
            // A non-null error only has its details stored. Data.Add throws if the same exception
            // is passed twice.
            bool writeToLog = (error == null);

            if (!writeToLog)
            {
                error.Data.Add("Category", category);
                error.Data.Add("EventId", eventId);
                error.Data.Add("Arguments", arguments);
            }
            else
            {
                // Otherwise we should try to log the exception to the event log
                List<object> messageArguments = new List<object>(arguments);
                // This branch runs only when error is null, so the code formats eventId here (for
                // example 0x00000005) and the help link below is empty.
                messageArguments.Add(string.Format("0x{0:x8}", error is BelnoRenException ? ((BelnoRenException)error).ErrorCode : eventId));
                messageArguments.Add(error != null ? error.HelpLink : "");

                try
                {
                    // Skip our frame and this one
                    StackFrame caller = new StackFrame(3, false);
                    messageArguments.Add(string.Format("{0}.{1}@{2}", caller.GetMethod().ReflectedType, caller.GetMethod().Name, caller.GetILOffset()));
                }
                catch
                {
                    // If too few frames exist, GetMethod returns null, the call above throws, and
                    // the argument becomes empty.
                    messageArguments.Add(string.Empty);
                }

                byte[] binaryDetails = null;
                if (IncludeDetails)
                {
                    try
                    {
                        StringWriter detail = new StringWriter();

                        detail.WriteLine(error);
                        detail.WriteLine("-- Stack --");
                        detail.WriteLine(new StackTrace(2, false));

                        // The writer's dispose closes the CryptoStream and its target. This stream
                        // ignores that, so ToArray still works afterwards.
                        UnclosedMemoryStream target = new UnclosedMemoryStream();
                        using(RsaStream encryptor = new RsaStream(General.PublicKey)) 
                        using(StreamWriter writer = new StreamWriter(new CryptoStream(target, encryptor, CryptoStreamMode.Write)))
                            writer.Write(detail.ToString());
                        binaryDetails = target.ToArray();
                    }
                    catch
                    {
                        binaryDetails = null;
                    }
                }

                _belnoRenLog = _belnoRenLog ?? new EventLog(eventLog, LocalHost, eventSource);
                // Mono's EventLog takes ids up to 0xFFFF only: the low word goes as the id, and the
                // full code is already among the arguments above.
                _belnoRenLog.WriteEvent(new EventInstance(eventId & 0xFFFF, category, eventType), binaryDetails, messageArguments.ToArray());
            }
        }

        /// <summary>
        /// RSA as an ICryptoTransform: each block is encrypted on its own with PKCS#1 v1.5 padding,
        /// so the cipher text grows by one key-sized block per input block.
        /// </summary>
        class RsaStream : ICryptoTransform, IDisposable
        {
            private readonly RSACryptoServiceProvider _rsaKey;
            public RsaStream(string xmlKey)
            {
                _rsaKey = new RSACryptoServiceProvider();
                _rsaKey.FromXmlString(xmlKey);
            }

            public bool CanReuseTransform { get { return false; } }
            public bool CanTransformMultipleBlocks { get { return false; } }
            /// <summary>
            /// PKCS#1 v1.5 padding takes 11 bytes: a 2048-bit key takes 245 bytes in and gives 256
            /// out.
            /// </summary>
            public int InputBlockSize { get { return _rsaKey.KeySize / 8 - 11; } }
            public int OutputBlockSize { get { return _rsaKey.KeySize / 8; } }

            public int TransformBlock(byte[] inputBuffer, int inputOffset, int inputCount, byte[] outputBuffer, int outputOffset)
            {
                byte[] cypher = TransformFinalBlock(inputBuffer, inputOffset, inputCount);
                Array.Copy(cypher, 0, outputBuffer, outputOffset, cypher.Length);
                return cypher.Length;
            }

            /// <summary>
            /// Copies out a slice only when the input is not the whole buffer.
            /// </summary>
            public byte[] TransformFinalBlock(byte[] inputBuffer, int inputOffset, int inputCount)
            {
                byte[] buffer = inputBuffer;
                if (inputOffset != 0 || inputCount != inputBuffer.Length)
                {
                    buffer = new byte[inputCount];
                    Array.Copy(inputBuffer, inputOffset, buffer, 0, inputCount);
                }
                return _rsaKey.Encrypt(buffer, false);
            }

            public void Dispose()
            {
                _rsaKey.Clear();
            }
        }

        class UnclosedMemoryStream : MemoryStream
        {
            public override void Close() { }
            protected override void Dispose(bool disposing) { }
        }
    }
}
