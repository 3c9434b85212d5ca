using Microsoft.Azure.Relay;
using AlneBex.Common.ServiceModel.Transport.ToService;
using AlneBex.Core.Client.Tcp;
using System;
using System.IO;
using System.Linq;

namespace AlneBex.Core.Client.Transport
{
    public class TransportConnection : ITransportConnection
    {
        #region Fields
        private readonly int bufferSize = 8192;
        private readonly object sync = new object();
        private readonly IPacketReader packetReader;
        private readonly IPacketWriter packetWriter;

        private TransportAck acknowledgement = null;
        private bool connected = false;
        private DateTime lastMessage = DateTime.Now;
        private System.Collections.Generic.Queue<IPacket> packets = new System.Collections.Generic.Queue<IPacket>();
        private bool reading = false;
        private System.Collections.Generic.List<byte> recvBuffer = new System.Collections.Generic.List<byte>();
        private System.Collections.Generic.List<byte> sendBuffer = new System.Collections.Generic.List<byte>();
        private HybridConnectionStream stream;
        private bool writing = false;
        #endregion Fields

        #region Constructors
        public TransportConnection(IPacketReader packetReader, IPacketWriter packetWriter)
        {
            this.packetReader = packetReader;
            this.packetWriter = packetWriter;
        }
        #endregion Constructors

        #region Properties
        public bool Acknowledged
        {
            get
            {
                lock (sync)
                {
                    return acknowledgement != null;
                }
            }
        }

        public TransportAck Acknowledgement
        {
            get
            {
                lock (sync)
                {
                    return acknowledgement;
                }
            }
            set
            {
                lock (sync)
                {
                    acknowledgement = value;
                }
            }
        }

        public bool Connected
        {
            get
            {
                lock (sync)
                {
                    if (connected)
                        connected = LastMessage > DateTime.Now.AddSeconds(-45);

                    return connected;
                }
            }
        }

        public bool HasUnreadPackets
        {
            get
            {
                lock (sync)
                {
                    return packets.Count > 0;
                }
            }
        }

        public DateTime LastMessage
        {
            get
            {
                lock (sync)
                {
                    return lastMessage;
                }
            }
            set
            {
                lock (sync)
                {
                    lastMessage = value;
                }
            }
        }
        #endregion Properties

        #region Methods
        public void Close()
        {
            try
            {
                connected = false;
                stream.Shutdown();
                stream.Close();
            }
            catch (Exception)
            {
            }
        }

        public IPacket Dequeue()
        {
            lock (sync)
            {
                if (packets.Count > 0)
                    return packets.Dequeue();
            }
            return null;
        }

        public void Enqueue(object graph)
        {
            lock (sync)
            {
                sendBuffer.AddRange(packetWriter.Write(graph).Bytes);
            }
        }

        public void Initialize(HybridConnectionStream stream)
        {
            this.stream = stream;
            this.connected = true;
        }

        public void Read()
        {
            lock (sync)
            {
                if (!reading)
                {
                    reading = true;
                    try
                    {
                        var buffer = new byte[bufferSize];
                        stream.BeginRead(buffer, 0, bufferSize, result =>
                        {
                            lock (sync)
                            {
                                try
                                {
                                    var l = stream.EndRead(result);
                                    if (l == 0)
                                    {
                                        connected = false;
                                        reading = false;
                                        return;
                                    }

                                    recvBuffer.AddRange(buffer.Take(l));
                                    ChopPackets();

                                    reading = false;
                                }
                                catch (Exception)
                                {
                                    reading = false;
                                    connected = false;
                                }
                            }
                        }, null);
                    }
                    catch (Exception)
                    {
                        reading = false;
                        connected = false;
                    }
                }
            }
        }

        public void Write()
        {
            lock (sync)
            {
                if (!writing && sendBuffer.Count > 0)
                {
                    writing = true;
                    try
                    {
                        byte[] sendBytes = null;
                        if (sendBuffer.Count > bufferSize)
                        {
                            sendBytes = sendBuffer.Take(bufferSize).ToArray();
                            sendBuffer = sendBuffer.Skip(bufferSize).ToList();
                        }
                        else
                        {
                            sendBytes = sendBuffer.ToArray();
                            sendBuffer = new System.Collections.Generic.List<byte>();
                        }

                        stream.BeginWrite(sendBytes, 0, sendBytes.Length, result =>
                        {
                            try
                            {
                                stream.EndWrite(result);
                                lock (sync)
                                {
                                    writing = false;
                                }
                            }
                            catch (Exception)
                            {
                                lock (sync)
                                {
                                    writing = false;
                                    connected = false;
                                }
                            }
                        }, null);
                    }
                    catch (IOException)
                    {
                        writing = false;
                        connected = false;
                    }
                }
            }
        }

        private void ChopPackets()
        {
            if (recvBuffer.Count > 8)
            {
                var peek = recvBuffer.ToArray();
                var p = packetReader.Peek(peek);
                while (p > 0)
                {
                    packets.Enqueue(packetReader.Read(peek));
                    LastMessage = DateTime.Now;

                    recvBuffer = recvBuffer.Skip(p).ToList();
                    peek = recvBuffer.ToArray();
                    p = packetReader.Peek(peek);
                }
            }
        }
        #endregion Methods

        #region Dispose Logic

        public void Dispose()
        {
            Close();
            DisposeStream();
        }

        private void DisposeStream()
        {
            try
            {
                stream.Dispose();
            }
            catch (Exception)
            {
            }
        }
        #endregion
    }
}
