// Stands in for the Windows AppVisibility COM class that CalmeTia's AppVisibility/MonitorModeSwitched.vb creates
// (New AppVisibility(), used through its IAppVisibility interface): it reports the app as visible on every
// monitor and the Start screen as hidden, and never calls back. Like a COM object, an instance answers a cast to
// the interface that the caller declares: it is a proxy that fills each out argument.
using System;
using System.Linq;
using System.Runtime.Remoting.Activation;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Services;

namespace CalmeTia.AppVisibility
{
    [AppVisibilityProxy]
    public class AppVisibility : ContextBoundObject
    {
    }

    [AttributeUsage(AttributeTargets.Class)]
    class AppVisibilityProxyAttribute : ProxyAttribute
    {
        public override MarshalByRefObject CreateInstance(Type serverType)
        {
            return (MarshalByRefObject)new AppVisibilityProxy(serverType).GetTransparentProxy();
        }
    }

    class AppVisibilityProxy : RealProxy, IRemotingTypeInfo
    {
        /// <summary>MONITOR_APP_VISIBILITY.MAV_APP_VISIBLE</summary>
        private const int AppVisible = 2;

        public AppVisibilityProxy(Type serverType) : base(serverType) { }

        public string TypeName { get; set; }

        public bool CanCastTo(Type fromType, object o) => true;

        public override IMessage Invoke(IMessage msg)
        {
            if (msg is IConstructionCallMessage construction)
                return EnterpriseServicesHelper.CreateConstructionReturnMessage(construction, (MarshalByRefObject)GetTransparentProxy());
            var call = (IMethodCallMessage)msg;
            var args = call.Args.ToArray();
            var parameters = call.MethodBase.GetParameters();
            for (var i = 0; i < args.Length; i++)
            {
                var type = parameters[i].ParameterType;
                if (!type.IsByRef) continue;
                type = type.GetElementType();
                args[i] = type.IsEnum ? Enum.ToObject(type, AppVisible) : type == typeof(bool) ? (object)false : Activator.CreateInstance(type);
            }
            return new ReturnMessage(null, args, args.Length, call.LogicalCallContext, call);
        }
    }
}
