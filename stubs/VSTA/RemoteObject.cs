// STAND-IN: the VSTA runtime pieces the 008 proxies are built on, done in-process. A host object is
// handed over wrapped in a RemoteObjectAdapter; RemoteObject.GetType() gives a type named as the proxy
// class that the type map registers for the host object's canonical name ("<host assembly>, <full type
// name>"), whose properties and methods call the host object's member of the same name and signature:
// proxy arguments are unwrapped, ByRef values copied back, enums converted by value, and host objects
// that come back are wrapped in the proxy class the signature names.
using System;
using System.AddIn.Contract;
using System.AddIn.Contract.Automation;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Reflection;

namespace Microsoft.VisualStudio.Tools.Applications
{
    /// <summary>
    /// Lets a proxy class be driven by reflection against a host object in the same process.
    /// RemoteObject.GetType wraps the proxy class registered for the host type in a RoutingType,
    /// whose property and method lookups return RoutingProperty and RoutingMethod objects built
    /// from the proxy's declared member. Only when a value is read, written or invoked do these
    /// find the host member: by name for properties, and by name plus Corresponds on each parameter
    /// for methods. Arguments then go through ToHost and results through FromHost, and the
    /// TypeInfrastructureManager handed down each step is what FromHost uses to wrap returned host
    /// objects in proxies.
    /// </summary>
    public interface IProxy
    {
        IContract Contract { get; }
    }

    public class ReversibleMap<TKey, TValue>
    {
        private readonly Dictionary<TKey, TValue> forward = new Dictionary<TKey, TValue>();
        public void Add(TKey key, TValue value) { forward[key] = value; }
        internal bool TryGetValue(TKey key, out TValue value) { return forward.TryGetValue(key, out value); }
    }

    /// <summary>Registers a host enum that crosses by value.</summary>
    public sealed class NonProxiableType<T>
    {
    }

    public class TypeInfrastructureManager
    {
        private readonly ReversibleMap<string, Type> canonicalNameToType = new ReversibleMap<string, Type>();
        private readonly Dictionary<object, object> proxies = new Dictionary<object, object>();

        public object CanonicalNameToTypeMap { get { return canonicalNameToType; } }
        public ReversibleMap<Type, string> TypeToCanonicalNameMap { get; } = new ReversibleMap<Type, string>();

        public void CacheProxy(object proxy, IRemoteObjectContract contract, Type proxyType, bool replace)
        {
            if (replace || !proxies.ContainsKey(contract)) proxies[contract] = proxy;
        }

        /// <summary>The proxy class registered for a host type, or null.</summary>
        internal Type ProxyTypeFor(Type hostType)
        {
            Type t;
            return canonicalNameToType.TryGetValue(hostType.Assembly.GetName().Name + ", " + hostType.FullName, out t) ? t : null;
        }
    }

    /// <summary>Holds an object so that it can cross the contracts; the host hands its objects over in one.</summary>
    public class RemoteObjectAdapter : IRemoteObjectContract
    {
        public RemoteObjectAdapter(Type type, object target, TypeInfrastructureManager typeInfrastructureManager)
        {
            Target = target;
        }

        internal object Target { get; private set; }

        public IContract QueryContract(string contractIdentifier) { return this; }
        public int AcquireLifetimeToken() { return 0; }
        public int GetRemoteHashCode() { return Target.GetHashCode(); }
        public bool RemoteEquals(IContract contract) { var a = contract as RemoteObjectAdapter; return a != null && ReferenceEquals(a.Target, Target); }
        public string RemoteToString() { return Target.ToString(); }
        public void RevokeLifetimeToken(int token) { }
    }

    public class RemoteObject : IProxy
    {
        private readonly RemoteObjectAdapter adapter;
        private readonly TypeInfrastructureManager map;

        public RemoteObject(IRemoteObjectContract contract, TypeInfrastructureManager typeInfrastructureManager)
        {
            adapter = contract as RemoteObjectAdapter;
            // Only an in-process RemoteObjectAdapter is accepted here, and any other
            // IRemoteObjectContract throws ArgumentException, unlike VSTA's RemoteObject, which
            // reaches host objects through contracts from another process.
            if (adapter == null) throw new ArgumentException("Only objects handed over in a RemoteObjectAdapter can be reached.", "contract");
            map = typeInfrastructureManager;
        }

        public IContract Contract { get { return adapter; } }

        /// <summary>A type named as the proxy whose members route to the host object.</summary>
        public new Type GetType()
        {
            Type hostType = adapter.Target.GetType();
            Type proxyType = map.ProxyTypeFor(hostType) ?? hostType;
            return new RoutingType(proxyType, map);
        }
    }

    public sealed class ContractLock<T> : IDisposable where T : IContract
    {
        private T contract;
        public ContractLock(T contract)
        {
            this.contract = contract;
            contract.AcquireLifetimeToken();
        }
        public void Dispose() { contract = default(T); }
    }

    /// <summary>The reflected surface of a proxy class, routed to whatever host object the proxy stands for.</summary>
    internal sealed class RoutingType : TypeDelegator
    {
        private readonly TypeInfrastructureManager map;

        public RoutingType(Type proxyType, TypeInfrastructureManager map) : base(proxyType) { this.map = map; }

        protected override PropertyInfo GetPropertyImpl(string name, BindingFlags bindingAttr, Binder binder, Type returnType, Type[] types, ParameterModifier[] modifiers)
        {
            PropertyInfo declared = typeImpl.GetProperty(name, BindingFlags.Instance | BindingFlags.Public);
            return declared == null ? null : new RoutingProperty(declared, map);
        }

        protected override MethodInfo GetMethodImpl(string name, BindingFlags bindingAttr, Binder binder, CallingConventions callConvention, Type[] types, ParameterModifier[] modifiers)
        {
            MethodInfo declared = types == null ? typeImpl.GetMethod(name) : typeImpl.GetMethod(name, BindingFlags.Instance | BindingFlags.Public, null, types, null);
            return declared == null ? null : new RoutingMethod(declared, map);
        }

        internal static object HostOf(object proxy)
        {
            var p = proxy as IProxy;
            var a = p == null ? null : p.Contract as RemoteObjectAdapter;
            if (a == null) throw new InvalidOperationException("The object is not connected to a host object.");
            return a.Target;
        }

        /// <summary>A value going to the host: proxies become their host objects.</summary>
        internal static object ToHost(object value, Type hostType)
        {
            if (value is IProxy) return HostOf(value);
            Type t = hostType.IsByRef ? hostType.GetElementType() : hostType;
            if (value != null && t.IsEnum) return Enum.ToObject(t, Convert.ToInt64(value, CultureInfo.InvariantCulture));
            return value;
        }

        /// <summary>A value coming back from the host, as the proxy signature declares it.</summary>
        internal static object FromHost(object value, Type declared, TypeInfrastructureManager map)
        {
            if (value == null) return null;
            Type t = declared.IsByRef ? declared.GetElementType() : declared;
            if (t.IsInstanceOfType(value)) return value;
            if (t.IsEnum) return Enum.ToObject(t, Convert.ToInt64(value, CultureInfo.InvariantCulture));
            if (typeof(IProxy).IsAssignableFrom(t))
                return Activator.CreateInstance(t, new RemoteObjectAdapter(value.GetType(), value, map), map);
            return value;
        }

        /// <summary>Parameter types correspond when equal, or when a proxy or enum stands for a host type of the same name.</summary>
        internal static bool Corresponds(Type proxySide, Type hostSide)
        {
            if (proxySide.IsByRef != hostSide.IsByRef) return false;
            if (proxySide.IsByRef) { proxySide = proxySide.GetElementType(); hostSide = hostSide.GetElementType(); }
            if (proxySide == hostSide) return true;
            return (typeof(IProxy).IsAssignableFrom(proxySide) || proxySide.IsEnum) && proxySide.Name == hostSide.Name;
        }
    }

    internal sealed class RoutingProperty : PropertyInfo
    {
        private readonly PropertyInfo declared;
        private readonly TypeInfrastructureManager map;

        public RoutingProperty(PropertyInfo declared, TypeInfrastructureManager map) { this.declared = declared; this.map = map; }

        private PropertyInfo HostProperty(object host)
        {
            PropertyInfo p = host.GetType().GetProperty(Name, BindingFlags.Instance | BindingFlags.Public);
            if (p == null) throw new MissingMemberException(host.GetType().FullName, Name);
            return p;
        }

        public override object GetValue(object obj, BindingFlags invokeAttr, Binder binder, object[] index, CultureInfo culture)
        {
            object host = RoutingType.HostOf(obj);
            return RoutingType.FromHost(HostProperty(host).GetValue(host, index != null && index.Length > 0 ? index : null), PropertyType, map);
        }

        public override void SetValue(object obj, object value, BindingFlags invokeAttr, Binder binder, object[] index, CultureInfo culture)
        {
            object host = RoutingType.HostOf(obj);
            PropertyInfo p = HostProperty(host);
            p.SetValue(host, RoutingType.ToHost(value, p.PropertyType), index != null && index.Length > 0 ? index : null);
        }

        public override string Name { get { return declared.Name; } }
        public override Type PropertyType { get { return declared.PropertyType; } }
        public override Type DeclaringType { get { return declared.DeclaringType; } }
        public override Type ReflectedType { get { return declared.ReflectedType; } }
        public override PropertyAttributes Attributes { get { return declared.Attributes; } }
        public override bool CanRead { get { return declared.CanRead; } }
        public override bool CanWrite { get { return declared.CanWrite; } }
        public override MethodInfo[] GetAccessors(bool nonPublic) { return declared.GetAccessors(nonPublic); }
        public override MethodInfo GetGetMethod(bool nonPublic) { return declared.GetGetMethod(nonPublic); }
        public override MethodInfo GetSetMethod(bool nonPublic) { return declared.GetSetMethod(nonPublic); }
        public override ParameterInfo[] GetIndexParameters() { return declared.GetIndexParameters(); }
        public override object[] GetCustomAttributes(bool inherit) { return declared.GetCustomAttributes(inherit); }
        public override object[] GetCustomAttributes(Type attributeType, bool inherit) { return declared.GetCustomAttributes(attributeType, inherit); }
        public override bool IsDefined(Type attributeType, bool inherit) { return declared.IsDefined(attributeType, inherit); }
    }

    internal sealed class RoutingMethod : MethodInfo
    {
        private readonly MethodInfo declared;
        private readonly TypeInfrastructureManager map;

        public RoutingMethod(MethodInfo declared, TypeInfrastructureManager map) { this.declared = declared; this.map = map; }

        public override object Invoke(object obj, BindingFlags invokeAttr, Binder binder, object[] parameters, CultureInfo culture)
        {
            object host = RoutingType.HostOf(obj);
            Type[] proxySide = declared.GetParameters().Select(p => p.ParameterType).ToArray();
            MethodInfo target = host.GetType().GetMethods(BindingFlags.Instance | BindingFlags.Public).FirstOrDefault(m =>
                m.Name == Name && m.GetParameters().Length == proxySide.Length &&
                m.GetParameters().Select((p, i) => RoutingType.Corresponds(proxySide[i], p.ParameterType)).All(x => x));
            if (target == null) throw new MissingMethodException(host.GetType().FullName, Name);
            ParameterInfo[] hostSide = target.GetParameters();
            parameters = parameters ?? new object[0];
            object[] args = parameters.Select((a, i) => RoutingType.ToHost(a, hostSide[i].ParameterType)).ToArray();
            object result;
            try { result = target.Invoke(host, args); }
            catch (TargetInvocationException e) { throw e.InnerException; }
            for (int i = 0; i < args.Length; i++)
                if (proxySide[i].IsByRef) parameters[i] = RoutingType.FromHost(args[i], proxySide[i], map);
            return declared.ReturnType == typeof(void) ? null : RoutingType.FromHost(result, declared.ReturnType, map);
        }

        public override string Name { get { return declared.Name; } }
        public override Type ReturnType { get { return declared.ReturnType; } }
        public override Type DeclaringType { get { return declared.DeclaringType; } }
        public override Type ReflectedType { get { return declared.ReflectedType; } }
        public override MethodAttributes Attributes { get { return declared.Attributes; } }
        public override RuntimeMethodHandle MethodHandle { get { return declared.MethodHandle; } }
        public override ICustomAttributeProvider ReturnTypeCustomAttributes { get { return declared.ReturnTypeCustomAttributes; } }
        public override MethodInfo GetBaseDefinition() { return this; }
        public override ParameterInfo[] GetParameters() { return declared.GetParameters(); }
        public override MethodImplAttributes GetMethodImplementationFlags() { return declared.GetMethodImplementationFlags(); }
        public override object[] GetCustomAttributes(bool inherit) { return declared.GetCustomAttributes(inherit); }
        public override object[] GetCustomAttributes(Type attributeType, bool inherit) { return declared.GetCustomAttributes(attributeType, inherit); }
        public override bool IsDefined(Type attributeType, bool inherit) { return declared.IsDefined(attributeType, inherit); }
    }
}
