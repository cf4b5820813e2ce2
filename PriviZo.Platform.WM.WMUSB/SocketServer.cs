/*
 * Runs a single shared TCP server that binds the first port it can from a short series and accepts
 * clients. It reads framed messages from each client: an 8-byte header of command and body length,
 * read with ByteReader, then the body. It raises events for listening, connection, each received
 * message, socket errors and disconnection. StartListen binds and starts an asynchronous accept
 * chain. Each ConnectCallback starts the next accept and then stays on its thread reading its one
 * client until that client disconnects. A background worker started in the constructor checks the
 * shared client list every 100 ms, and mLockObject guards the mIsClose flag that StopListen sets
 * to stop accepting and reading.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.ComponentModel;
using System.Threading;
using System.IO;
using ByteReader = PriviZo.Platform.Android.AndroidInterface.ByteReader;
namespace PriviZo.Platform.WM.WMUSB
{
    public class SocketServer
    {
        /// <summary>
        /// Runs once, from SingletonCreator's static initializer, so the watcher loop starts when
        /// Instance is first read, before any call to StartListen.
        /// </summary>
        private SocketServer()
        {
            mLstSocketClient = new List<SocketClient>();
            mBackgroundWorker = new BackgroundWorker();
            // 设置支持取消
            mBackgroundWorker.WorkerSupportsCancellation = true;
            // 将处理程序附加到 DoWork 事件
            mBackgroundWorker.DoWork += new DoWorkEventHandler(BackgroundWorker_DoWork);
            // 开始异步操作。
            mBackgroundWorker.RunWorkerAsync();
        }

        /// <summary>
        /// Cancels the watcher, closes the listener and every client still reporting connected,
        /// then clears the list; any exception is swallowed so none leaves the finalizer.
        /// </summary>
        ~SocketServer()
        {
            mBackgroundWorker.CancelAsync();
            try
            {
                if (mListener != null)
                    mListener.Close();
                foreach (var item in mLstSocketClient)
                {
                    if (item != null)
                    {
                        if (item.workSocket.Connected)
                        {
                            item.workSocket.Close();
                        }
                    }
                }
                mLstSocketClient.Clear();
            }
            catch { }
        }
       
        #region Singleton
        public static SocketServer Instance
        {
            get
            {
                return SingletonCreator.uniqueInstance;
            }
        }
        /// <summary>
        /// The explicit static constructor keeps this holder from being marked beforefieldinit, so
        /// the instance is created on first access to Instance rather than earlier.
        /// </summary>
        private class SingletonCreator
        {
            internal static readonly SocketServer uniqueInstance = new SocketServer();
            static SingletonCreator() { }
        }
        #endregion
        #region Variable
        private List<SocketClient> mLstSocketClient;
        private BackgroundWorker mBackgroundWorker;
        /// <summary>
        /// Base port; StartListen adds to it on each bind attempt and leaves it at the last port
        /// tried, which Port then returns.
        /// </summary>
        private int PORT = 9191;
        /// <summary>
        /// Applied to each accepted socket; body lengths are then checked against the socket's
        /// ReceiveBufferSize as read back.
        /// </summary>
        private int RECVBUF_SIZE = 94208;
        /// <summary>
        /// Returns the live list rather than a copy; the watcher, StartListen, StopListen and the
        /// accept callback all lock on this same list.
        /// </summary>
        public List<SocketClient> LstSocketClient { get { return mLstSocketClient; } }
        public int Port 
        {
            get
            {
                return PORT;
            }
            set
            {
                PORT = value;
            }
        }
        private Socket mListener = null;
        /// <summary>
        /// Set at the top of each accept callback and never reset in this class, so the wait at the
        /// end of the callback returns at once.
        /// </summary>
        private ManualResetEvent eventConnect = new ManualResetEvent(false);
        private object mLockObject = new object();
        /// <summary>
        /// Set by StopListen and cleared by StartListen; accept callbacks and read loops read it
        /// under mLockObject and return when it is true.
        /// </summary>
        private bool mIsClose = false;
        #endregion

        #region BackgroundWorker_DoWork
        // 在后台操作上运行的方法。
        private void BackgroundWorker_DoWork(object sender, DoWorkEventArgs e)
        {
            // 获取在其上运行此操作的 BackgroundWorker。
            BackgroundWorker worker = sender as BackgroundWorker;

            // Runs until StopListen or the finalizer calls CancelAsync; the constructor is the
            // only place that starts the worker.
            while (!worker.CancellationPending)
            {
                try
                {
                    List<SocketClient> tempLstSocketClient;
                    // Works on a snapshot, so events can be raised and sockets closed without
                    // holding the list lock and without the list changing during the foreach.
                    lock (mLstSocketClient)
                        tempLstSocketClient = new List<SocketClient>(mLstSocketClient);
                    foreach (var item in tempLstSocketClient)
                    {
                        // A client that is not connected is taken out of the list, raised once and
                        // closed, unless its receive loop has already taken it out.
                        if (item.workSocket != null && !item.workSocket.Connected ) 
                        {
                            lock (mLstSocketClient)
                                if (!mLstSocketClient.Remove(item))
                                    continue;
                            if (null != OnClientDisconnected)
                                OnClientDisconnected(item, EventArgs.Empty);
                            item.workSocket.Close();
                        }
                    }
                }
                finally
                {
                    // Sets the interval between passes at 100 ms.
                    Thread.Sleep(100);
                }
            }
        }
        #endregion
        /// <summary>
        /// Closes the old listener and clears mIsClose so callbacks run again, then shuts down and
        /// drops every existing client before the new bind; no disconnect events are raised for
        /// them.
        /// </summary>
        public void StartListen()
        {
            if (mListener != null)
                mListener.Close();
            lock (mLockObject)
            {
                mIsClose = false;
            }
            mListener = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
            
            lock (mLstSocketClient)
            {
                foreach (var item in mLstSocketClient)
                {
                    if (item != null)
                    {
                        if (item.workSocket.Connected)
                        {
                            item.workSocket.Shutdown(SocketShutdown.Both);
                        }
                        item.workSocket.Close();
                    }
                }
                mLstSocketClient.Clear();
            }
            // Makes six bind attempts, adding i to PORT each time: starting from 9191 they try
            // 9191, 9192, 9194, 9197, 9201 and 9206. A failed attempt is logged to the console and
            // the next one is tried; if all fail, nothing listens and PORT is left at 9206.
            for (int i = 0; i <= 5; i++)
            {
                try
                {
                    PORT += i;
                    IPEndPoint localEndPoint = new IPEndPoint(IPAddress.Any, PORT);
                    mListener.Bind(localEndPoint);
                    mListener.Listen(10);
                    // OnListening receives the listener socket as sender and null arguments.
                    if (null != OnListening)
                        OnListening(mListener, null);
                    // Starts the accept chain; after this, each ConnectCallback issues the next
                    // BeginAccept itself.
                    mListener.BeginAccept(new AsyncCallback(ConnectCallback), mListener);
                    break;
                }
                catch (Exception e) { System.Console.WriteLine( e.Message); continue; }
            } 
        }
        public void StopListen()
        {
            StopListen(false);
        }
        /// <summary>
        /// When isKeepExistConnect is true, only the listener is closed; accepted sockets stay
        /// open, but their read loops return at their next mIsClose check, once Poll wakes. The
        /// watcher is cancelled in both cases.
        /// </summary>
        public void StopListen(bool isKeepExistConnect)
        {
            mBackgroundWorker.CancelAsync();
            if (mListener != null)
                mListener.Close();
            lock (mLockObject)
            {
                mIsClose = true;
            }
            // Clients are shut down and closed without raising disconnect events, and the list is
            // emptied.
            if (!isKeepExistConnect)
            {
                lock (mLstSocketClient)
                {
                    foreach (var item in mLstSocketClient)
                    {
                        if (item != null)
                        {
                            if (item.workSocket.Connected)
                            {
                                item.workSocket.Shutdown(SocketShutdown.Both);
                            }
                            item.workSocket.Close();
                        }
                    }
                    mLstSocketClient.Clear();
                }
            }
        }
        #region Event
        #region delegate/event
        public delegate void ClientDisconnected(object sender, EventArgs e);
        public event ClientDisconnected OnClientDisconnected;

        public delegate void SocketErr(object sender, SocketError e);
        public event SocketErr OnSocketError;

        public delegate void AcceptConnected(object sender, ConnectArgs e);
        public event AcceptConnected OnAcceptConnected;

        public delegate void ReceiveCompleted(object sender, SocketArgs e);
        public event ReceiveCompleted OnReceiveCompleted;

        public delegate void Listening(object sender, EventArgs e);
        public event Listening OnListening;

        public delegate void PhoneConnected(object sender, EventArgs e);
        public event PhoneConnected Connceted;

        public delegate void PhoneDisConnected(object sender, EventArgs e);
        public event PhoneDisConnected DisConnceted;
        #endregion
        #endregion
        /// <summary>
        /// Handles one completed accept and then keeps its thread for that client's whole session,
        /// reading messages in a blocking loop.
        /// </summary>
        private void ConnectCallback(IAsyncResult result)
        {
            // 通知主线程，监听连接线程。				
            eventConnect.Set();
            // 取得触发监听结束的Socket
            Socket listener = result.AsyncState as Socket;
            if (null == listener)
                return;
            lock (mLockObject)
            {
                // Once StopListen has set the flag, the completed accept is left unprocessed and
                // no further accept is started.
                if (mIsClose)
                    return;
            }
            try
            {
                
                // The next accept is started before EndAccept and before this client's read loop,
                // so new connections are taken while this callback blocks; if the listener is
                // disposed, the chain ends here.
                listener.BeginAccept(new AsyncCallback(ConnectCallback), listener);

            }
            catch (ObjectDisposedException e)
            {
                Console.WriteLine(e.Message);
                return;
            }

            SocketClient client = new SocketClient();
            try
            {
                // A SocketException from EndAccept goes to the OnSocketError handler below, with a
                // client whose socket was never set.
                client.workSocket = listener.EndAccept(result);
                lock (mLstSocketClient)
                    mLstSocketClient.Add(client);
                if (null != OnAcceptConnected)
                    OnAcceptConnected(client, new ConnectArgs(listener.LocalEndPoint as IPEndPoint, client.workSocket.RemoteEndPoint as IPEndPoint));
                if (null != Connceted)
                    Connceted(client, null);
                client.workSocket.ReceiveBufferSize = RECVBUF_SIZE;
                while (true)
                {
                    lock (mLockObject)
                    {
                        if (mIsClose)
                            return;
                    }
                    // Poll with -1 blocks until data arrives or the peer closes; a readable socket
                    // with Available at 0 means the peer closed, which ends the session.
                    if (client.workSocket.Poll(-1, SelectMode.SelectRead))
                    {
                        try
                        {
                            // The header is two Int32 values, command then body length, for 8
                            // bytes in all.
                            int headLength = 4 + 4;
                            if (client.workSocket.Available == 0)
                            {
                                break;

                            }
                            byte[] vBuffer = new byte[headLength];
                            // Fewer than 8 bytes means the peer closed in the middle of a header,
                            // so the session ends.
                            int recvReadCount = ReceiveFully(client.workSocket, vBuffer);
                            if (recvReadCount < headLength)
                                break;
                            if (vBuffer.GetLength(0) == headLength)
                            {
                                ByteReader vReader = new ByteReader(vBuffer);
                                int nCommand = vReader.ReadInt32();
                                int nbodySize = vReader.ReadInt32();
                                // Example: if ReceiveBufferSize reads back as 94208, a length of
                                // 1000 is read and raised, while 100000 or -1 takes the
                                // out-of-range branch.
                                if (nbodySize <= client.workSocket.ReceiveBufferSize && nbodySize >= 0 /*接受正常包*/)
                                {
                                    byte[] abBody = new byte[nbodySize];
                                    int nReadCount = ReceiveFully(client.workSocket, abBody);
                                    if (nReadCount == nbodySize)
                                    {
                                        // A length of 0 reads nothing and returns 0, which equals
                                        // the length, so the event is raised with an empty body.
                                        if (null != OnReceiveCompleted)
                                            OnReceiveCompleted(client, new SocketArgs(nCommand, nbodySize, abBody));
                                    }
                                    else
                                    {
                                        break;
                                    }
                                }
                                else
                                {//包过大
                                    // An out-of-range length is read to the end of its declared
                                    // body and dropped.
                                    byte[] abBody = new byte[Math.Max(nbodySize, 0)];
                                    // A negative length gives an empty buffer, so nothing is
                                    // drained and the following bytes are read as the next header.
                                    ReceiveFully(client.workSocket, abBody);
                                }
                            }
                            else
                            {
                                break;
                            }
                        }
                        catch (Exception e)
                        {
                            // Any exception while reading a message is logged, and the loop polls
                            // again instead of ending the session.
                            System.Console.WriteLine( e.Message);
                            continue;
                        }

                    }
                }
                // The client is taken out of the list, both disconnect events are raised with null
                // arguments on this callback's thread (OnClientDisconnected only if the watcher has
                // not already taken it out and raised it), and the socket is closed.
                bool listed;
                lock (mLstSocketClient)
                    listed = mLstSocketClient.Remove(client);
                if (null != OnClientDisconnected && listed)
                    OnClientDisconnected(client, null);
                if (null != DisConnceted)
                    DisConnceted(client, null);
                client.workSocket.Close();
            }
            catch (SocketException se)
            {
                // Reached for socket errors outside the inner read block, such as from EndAccept
                // or Poll; handlers get the client and the SocketError code, and the disconnect
                // steps above are skipped.
                if (null != OnSocketError)
                    OnSocketError(client, se.SocketErrorCode);
            }
            catch (ObjectDisposedException e)
            {
                Console.WriteLine(e.Message);
            }
            // The event was set at the top of this callback, so this wait does not block.
            eventConnect.WaitOne(); // 等待ManualResetEvent的信号。
        }

        /// <summary>
        /// Reads until the buffer is full or the peer closes, and returns the number of bytes read,
        /// so a result below buffer.Length means the connection ended. An empty buffer returns 0
        /// without calling Receive; socket exceptions reach the caller.
        /// </summary>
        private static int ReceiveFully(Socket socket, byte[] buffer)
        {
            int offset = 0;
            while (offset < buffer.Length)
            {
                int read = socket.Receive(buffer, offset, buffer.Length - offset, SocketFlags.None);
                // Receive returns 0 only when the peer has closed its side, so reading stops with
                // a short count.
                if (read == 0)
                    break;
                offset += read;
            }
            return offset;
        }
    }
}
