// Stand-in for System.Windows.Forms.AxHost, the Windows Forms host of an ActiveX control, which Mono
// does not implement. Compiled as source into AxIPCStreamLib, where it takes the place of the
// framework's type of the same name: it creates the managed stand-in of the control (the class in
// this assembly carrying the control's CLSID as its Guid), attaches the event sink to it and paints
// what the stand-in reports.
using System;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;

namespace System.Windows.Forms
{
    /// <summary>Implemented by a managed stand-in of an ActiveX control.</summary>
    internal interface IActiveXStandIn
    {
        Control Host { set; }
        object Sink { set; }
    }

    public abstract class AxHost : Control, System.ComponentModel.ISupportInitialize
    {
        object instance;

        protected AxHost(string clsid) : this(clsid, 0) { }

        protected AxHost(string clsid, int flags)
        {
            var guid = new Guid(clsid);
            var type = Assembly.GetExecutingAssembly().GetTypes().FirstOrDefault(t => !t.IsImport && t.IsClass && !t.IsAbstract
                && t.GetCustomAttributes(typeof(GuidAttribute), false).Cast<GuidAttribute>().Any(g => new Guid(g.Value) == guid));
            if (type != null)
            {
                instance = Activator.CreateInstance(type);
                var standIn = instance as IActiveXStandIn;
                if (standIn != null) standIn.Host = this;
                AttachInterfaces();
                CreateSink();
            }
        }

        public object GetOcx() { return instance; }

        protected virtual void AttachInterfaces() { }
        protected virtual void CreateSink() { }
        protected virtual void DetachSink() { }

        public void BeginInit() { }
        public void EndInit() { }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (instance == null) return;
            using (var format = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center })
            using (var brush = new SolidBrush(ForeColor))
                e.Graphics.DrawString(instance.ToString(), Font, brush, ClientRectangle, format);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && instance != null) DetachSink();
            base.Dispose(disposing);
        }

        [AttributeUsage(AttributeTargets.Class)]
        public sealed class ClsidAttribute : Attribute
        {
            readonly string value;
            public ClsidAttribute(string clsid) { value = clsid; }
            public string Value { get { return value; } }
        }

        public enum ActiveXInvokeKind { MethodInvoke, PropertyGet, PropertySet }

        public class InvalidActiveXStateException : Exception
        {
            public InvalidActiveXStateException(string name, ActiveXInvokeKind kind)
                : base(name + ": the ActiveX control is not created") { }
        }

        /// <summary>Connects an event sink to the control's events.</summary>
        public class ConnectionPointCookie
        {
            IActiveXStandIn source;

            public ConnectionPointCookie(object source, object sink, Type eventInterface)
            {
                this.source = source as IActiveXStandIn;
                if (this.source == null) throw new InvalidCastException("the control has no connection point for " + eventInterface.Name);
                this.source.Sink = sink;
            }

            public void Disconnect()
            {
                if (source != null) source.Sink = null;
                source = null;
            }
        }
    }
}
