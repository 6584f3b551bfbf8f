/*
 * Gives each call context its own OperationContext, stored in CallContext under the class's full
 * name and created on first access. Each context lazily creates one ServiceSession and keeps it.
 */
using AccessUploadOfChina.Service;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Messaging;


namespace AccessUploadOfChina.View.Helper
{
    /// <summary>
    /// 线程共享会话
    /// </summary>
    public class OperationContext
    {
        public static OperationContext Current
        {
            get
            {
                OperationContext context = CallContext.GetData(typeof(OperationContext).FullName) as OperationContext;
                if (context == null)
                {
                    context = new OperationContext();
                    CallContext.SetData(typeof(OperationContext).FullName, context);
                }
                return context;
            }
        }

        private ServiceSession _bllSession;

        /// <summary>
        /// Created on the first read and reused by every later read on this instance.
        /// </summary>
        public ServiceSession BLLSession
        {
            get
            {
                if (_bllSession == null)
                {
                    _bllSession = new ServiceSession();
                }
                return _bllSession;
            }
        }
    }
}
