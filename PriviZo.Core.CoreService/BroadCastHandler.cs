/*
 * Holds one delegate registered under a token and calls it either directly or through the
 * delegate's BeginInvoke, found by reflection. Binding caches the delegate's Invoke parameter list
 * and its BeginInvoke method. An asynchronous Invoke adds a completion callback and the token as
 * BeginInvoke's last two arguments. On completion, EndInvoke is called, any exception the handler
 * threw is kept, and then the caller's callback runs. Clear drops the delegate and the cached
 * values, after which IsEmpty is true and Invoke returns null.
 */
using System;
using System.Reflection;
using System.Runtime.Remoting.Messaging;

namespace PriviZo.Core.CoreService
{
    /// <summary>
    /// 委托登记处理器
    /// </summary>
    // BroadCast中为某一特定事件登记的句柄处理器
    internal partial class BroadCastHandler : IDisposable
    {
        /// <summary>
        /// 异步调用委托的引用
        /// </summary>
        private MethodInfo mAsyncInvoke;

        /// <summary>
        /// 参数数组
        /// </summary>
        private ParameterInfo[] mParameterInfoArray;

        /// <summary>
        /// 异步调用参数
        /// </summary>
        private AsyncCallback mAsyncCallback;

        /// <summary>
        /// 令牌
        /// 指示调用句柄中登记句柄的统一标识
        /// 用作反注册
        /// </summary>
        private object mToken;

        #region Properties

        public bool IsEmpty
        {
            get { return mSingleInvokeHandler == null; }
        }

        public bool IsAsyncInvoke
        {
            get { return mIsAsyncInvoke; }
        }

        public object Token
        {
            get { return mToken; }
        }

        public Exception InvokeException
        {
            get { return mException; }
        }

        #endregion

        public BroadCastHandler(object token, Delegate handler)
            : this(token, handler, false, null) { }

        /// <summary>
        /// 当前调用句柄中登记的句柄
        /// </summary>
        private Delegate mSingleInvokeHandler = null;

        /// <summary>
        /// 指示是否异步执行
        /// </summary>
        private bool mIsAsyncInvoke = false;

        /// <summary>
        /// 异步操作异常
        /// </summary>
        private Exception mException = null;

        /// <summary>
        /// 构造函数
        /// </summary>
        /// <param name="token">令牌</param>
        /// <param name="handler">事件委托</param>
        /// <param name="isAsyncInvoke">异步调用?</param>
        /// <param name="callback">异步调用回调</param>
        public BroadCastHandler(object token, Delegate handler, bool isAsyncInvoke, AsyncCallback callback)
        {
            if (token == null)
                throw new ArgumentNullException("token");

            mToken = token;
            // A null handler is reported here as an ArgumentNullException on "handler", after the
            // token has already been stored.
            if (!this.BindEventHandler(handler, isAsyncInvoke, callback))
                throw new ArgumentNullException("handler");
        }

        /// <summary>
        /// 登记句柄; false when there is none to bind
        /// </summary>
        public bool BindEventHandler(Delegate handler, bool isAsyncInvoke, AsyncCallback callback)
        {
            if (handler == null)
                return false;

            mSingleInvokeHandler = handler;
            mIsAsyncInvoke = isAsyncInvoke;
            mAsyncCallback = callback;
            // The number of parameters of the delegate's own Invoke tells Invoke where to put the
            // callback and state among BeginInvoke's arguments.
            mParameterInfoArray = handler.GetType().GetMethod("Invoke").GetParameters();
            mAsyncInvoke = handler.GetType().GetMethod("BeginInvoke");
            return true;
        }

        /// <summary>
        /// 调用登记的句柄: synchronously returns its result, asynchronously its IAsyncResult
        /// </summary>
        public object Invoke(params object[] args)
        {
            if (IsEmpty)
                return null;
            // A synchronous call returns the handler's result; reflection wraps any exception it
            // throws in a TargetInvocationException.
            if (!mIsAsyncInvoke)
                return mSingleInvokeHandler.DynamicInvoke(args);

            // Reset before each asynchronous call, so InvokeException reflects only the most
            // recent call.
            mException = null;
            // For a delegate with two parameters this makes four slots: the arguments at 0 and 1,
            // the completion callback at 2 and the token at 3 as BeginInvoke's state object.
            object[] asyncArgs = new object[mParameterInfoArray.Length + 2];
            Array.Copy(args, asyncArgs, args.Length);
            asyncArgs[mParameterInfoArray.Length] = new AsyncCallback(OnInvokeCompleted);
            asyncArgs[mParameterInfoArray.Length + 1] = mToken;
            return mAsyncInvoke.Invoke(mSingleInvokeHandler, asyncArgs);
        }

        /// <summary>
        /// 异步调用完成: ends the call, keeps its exception and hands on to the callback
        /// </summary>
        private void OnInvokeCompleted(IAsyncResult ar)
        {
            // The remoting AsyncResult exposes the delegate that started the call, which is needed
            // to reach its EndInvoke.
            Delegate handler = (Delegate)((AsyncResult)ar).AsyncDelegate;
            MethodInfo endInvoke = handler.GetType().GetMethod("EndInvoke");
            object[] endArgs = new object[endInvoke.GetParameters().Length];
            // EndInvoke takes any ref or out parameters first and the IAsyncResult last, so only
            // the last slot is filled.
            endArgs[endArgs.Length - 1] = ar;
            try
            {
                endInvoke.Invoke(handler, endArgs);
            }
            catch (TargetInvocationException e)
            {
                // Only the handler's own exception is kept, without its reflection wrapper; any
                // other exception passes through here.
                mException = e.InnerException;
            }
            // This runs after EndInvoke, so InvokeException is already set when the caller's
            // callback reads it.
            if (mAsyncCallback != null)
                mAsyncCallback(ar);
        }

        /// <summary>
        /// 清除登记的句柄
        /// </summary>
        public void Clear()
        {
            // The token and the async flag are kept, so Token still identifies the entry after
            // clearing.
            mSingleInvokeHandler = null;
            mAsyncInvoke = null;
            mParameterInfoArray = null;
            mAsyncCallback = null;
        }

        public void Dispose()
        {
            this.Clear();
        }
    }
}
