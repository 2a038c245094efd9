/*
 * Acts as the add-in-side proxy for the host's Application object in a Visual Studio Tools for
 * Applications add-in pipeline. The host drives it through the entry-point contract, and those
 * calls forward to overridable lifecycle hooks. Each public property and method other than the
 * constructors forwards to the host: it looks up a matching member on remoteType by reflection and
 * calls it with this instance as the target. Construction builds a RemoteObject from an
 * IRemoteObjectContract and then sets RemoteType, and RemoteType must be set before any forwarding
 * member is used. Each forwarding member caches its looked-up PropertyInfo or MethodInfo in its
 * own field on first use. The contract locks taken by the init-argument constructor are held until
 * the entry-point OnShutdown releases them.
 */
#pragma warning disable 1591

namespace MileVia.VSTA.MaestroMacroHost {
    using System;
    
    
    /// <summary>
    /// Implements three interfaces: IEntryPointContract lets the host drive startup, data binding
    /// and shutdown; IContract is implemented with members that each throw; IProxy hands back the
    /// contract of the wrapped RemoteObject.
    /// </summary>
    public class Application : Microsoft.VisualStudio.Tools.Applications.Contract.IEntryPointContract, System.AddIn.Contract.IContract, Microsoft.VisualStudio.Tools.Applications.IProxy {
        
        /// <summary>
        /// Host-facing hook that forwards to the protected virtual FinishInitialization. The base
        /// version does nothing, so this call has no effect unless a derived class overrides it.
        /// </summary>
        void Microsoft.VisualStudio.Tools.Applications.Contract.IEntryPointContract.FinishInitialization() {
            this.FinishInitialization();
        }
        
        /// <summary>
        /// Hands the host an adapter over this instance. It passes the runtime type, which is the
        /// derived add-in class when there is one, and a type map from
        /// CMaestroMacroHostInitializer.GetMap(), the same source that fills the
        /// typeInfrastructureManager field.
        /// </summary>
        System.AddIn.Contract.Automation.IRemoteObjectContract Microsoft.VisualStudio.Tools.Applications.Contract.IEntryPointContract.GetEntryPointObject() {
            return new Microsoft.VisualStudio.Tools.Applications.RemoteObjectAdapter(this.GetType(), this, Microsoft.VisualStudio.Tools.Applications.ProxyServices.Helper.CMaestroMacroHostInitializer.GetMap());
        }
        
        /// <summary>
        /// The host's Initialize call is routed to OnStartup, not to a method named Initialize. A
        /// derived class puts its startup work in an OnStartup override.
        /// </summary>
        void Microsoft.VisualStudio.Tools.Applications.Contract.IEntryPointContract.Initialize() {
            this.OnStartup();
        }
        
        /// <summary>
        /// Forwards to the protected virtual InitializeDataBindings, whose base body is empty.
        /// </summary>
        void Microsoft.VisualStudio.Tools.Applications.Contract.IEntryPointContract.InitializeDataBindings() {
            this.InitializeDataBindings();
        }
        
        /// <summary>
        /// Runs the derived OnShutdown first, then releases the contract locks in the finally
        /// block. This way they are disposed even when the override throws, and that exception
        /// still propagates after the locks are gone.
        /// </summary>
        void Microsoft.VisualStudio.Tools.Applications.Contract.IEntryPointContract.OnShutdown() {
            try {
                this.OnShutdown();
            }
            finally {
                // Each lock is disposed and then set to null, so a second shutdown call skips it
                // instead of disposing it again. Both are null for instances built with the public
                // constructor, which never assigns them.
                if ((this.hostContextLock != null)) {
                    this.hostContextLock.Dispose();
                    this.hostContextLock = null;
                }
                if ((this.itemProviderLock != null)) {
                    this.itemProviderLock.Dispose();
                    this.itemProviderLock = null;
                }
            }
        }
        
        /// <summary>
        /// Each of the six IContract members throws System.Exception whatever it is given. Any
        /// caller that treats this object itself as an IContract, for lifetime tokens, hashing,
        /// equality, string form or contract queries, gets an exception rather than a result.
        /// </summary>
        int global::System.AddIn.Contract.IContract.AcquireLifetimeToken() {
            throw new System.Exception("The method or operation is not implemented.");
        }
        
        int global::System.AddIn.Contract.IContract.GetRemoteHashCode() {
            throw new System.Exception("The method or operation is not implemented.");
        }
        
        /// <summary>
        /// Throws for every contractIdentifier, including null. Contract queries in the
        /// constructors go to the host's contracts, not to this method.
        /// </summary>
        System.AddIn.Contract.IContract global::System.AddIn.Contract.IContract.QueryContract(string contractIdentifier) {
            throw new System.Exception("The method or operation is not implemented.");
        }
        
        bool global::System.AddIn.Contract.IContract.RemoteEquals(System.AddIn.Contract.IContract contract) {
            throw new System.Exception("The method or operation is not implemented.");
        }
        
        string global::System.AddIn.Contract.IContract.RemoteToString() {
            throw new System.Exception("The method or operation is not implemented.");
        }
        
        void global::System.AddIn.Contract.IContract.RevokeLifetimeToken(int token) {
            throw new System.Exception("The method or operation is not implemented.");
        }

        /// <summary>
        /// Write-once: the setter acts only while remoteType is null, which is why both
        /// constructors clear that field just before assigning this property. Once it is set, every
        /// forwarding property and method below resolves its reflection member against the
        /// resulting type.
        /// </summary>
        internal global::System.Type RemoteType {
            get {
                return this.remoteType;
            }
            set {
                if ((this.remoteType == null)) {
                    this.remoteType = value;
                    // Walks up the inheritance chain until it reaches the type named exactly
                    // "MileVia.VSTA.MaestroMacroHost.Application", so every later reflection
                    // lookup runs against this class's public surface rather than a derived add-in
                    // type. The given type must therefore be this class or derive from it.
                    while (string.CompareOrdinal(this.remoteType.FullName, "MileVia.VSTA.MaestroMacroHost.Application") != 0) {
                        // If the chain reaches System.Object without a match, BaseType returns
                        // null and the next FullName read throws NullReferenceException. That
                        // leaves remoteType holding null or a partly walked type.
                        this.remoteType = this.remoteType.BaseType;
                    }
                }
            }
        }

        /// <summary>
        /// Casts the current RemoteObject to IProxy and returns its Contract. A null RemoteObject
        /// makes the property read throw NullReferenceException, and a RemoteObject that does not
        /// implement IProxy makes the cast throw InvalidCastException.
        /// </summary>
        global::System.AddIn.Contract.IContract Microsoft.VisualStudio.Tools.Applications.IProxy.Contract {
            get {
                return ((Microsoft.VisualStudio.Tools.Applications.IProxy)(this.RemoteObject)).Contract;
            }
        }

        /// <summary>
        /// Backing store for the virtual RemoteObject property. Each constructor writes it once
        /// through that property before RemoteType is derived from it.
        /// </summary>
        private Microsoft.VisualStudio.Tools.Applications.RemoteObject remoteObject = null;
        
        /// <summary>
        /// Filled by its initializer before either constructor body runs. The protected constructor
        /// reads this field when it builds its RemoteObject and registers the proxy. Inside the
        /// public constructor the parameter of the same name hides it, so that constructor uses its
        /// argument and leaves this field as initialized.
        /// </summary>
        private Microsoft.VisualStudio.Tools.Applications.TypeInfrastructureManager typeInfrastructureManager = Microsoft.VisualStudio.Tools.Applications.ProxyServices.Helper.CMaestroMacroHostInitializer.GetMap();
        
        /// <summary>
        /// The resolved type against which every reflection lookup in this class runs. Assign it
        /// through RemoteType rather than directly, except to clear it, so that the base-type walk
        /// happens.
        /// </summary>
        private global::System.Type remoteType;
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public Application(global::System.AddIn.Contract.IContract contract, Microsoft.VisualStudio.Tools.Applications.TypeInfrastructureManager typeInfrastructureManager) {
            if ((contract == null)) {
                throw new global::System.ArgumentNullException("contract");
            }
            if ((typeInfrastructureManager == null)) {
                throw new global::System.ArgumentNullException("typeInfrastructureManager");
            }
            // QueryContract is keyed by the assembly-qualified name of IRemoteObjectContract. The
            // cast throws InvalidCastException if a contract of another type comes back, and a
            // null result is not checked here before it is handed to RemoteObject.
            global::System.AddIn.Contract.Automation.IRemoteObjectContract proxyAsBaseType = ((global::System.AddIn.Contract.Automation.IRemoteObjectContract)(contract.QueryContract(typeof(global::System.AddIn.Contract.Automation.IRemoteObjectContract).AssemblyQualifiedName)));
            // Cleared first because the RemoteType setter ignores assignments while this field is
            // non-null.
            this.remoteType = null;
            this.RemoteObject = new Microsoft.VisualStudio.Tools.Applications.RemoteObject(proxyAsBaseType, typeInfrastructureManager);
            // RemoteType is taken from the RemoteObject just built, so this line must stay after
            // the RemoteObject assignment. Reversing them would read a null RemoteObject.
            this.RemoteType = this.RemoteObject.GetType();
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
        [global::System.ComponentModel.BrowsableAttribute(false)]
        protected Application(global::System.AddIn.Contract.Collections.IRemoteArgumentArrayContract initArgs) {
            global::System.AddIn.Contract.IServiceProviderContract serviceProvider = ((global::System.AddIn.Contract.IServiceProviderContract)(initArgs.GetItem(0).ContractValue));
            // QueryService is called with a null first argument and the assembly-qualified name of
            // IHostItemProviderContract. If it returns null, the GetHostObject call on the next
            // line throws NullReferenceException.
            Microsoft.VisualStudio.Tools.Applications.Contract.IHostItemProviderContract itemProvider = ((Microsoft.VisualStudio.Tools.Applications.Contract.IHostItemProviderContract)(serviceProvider.QueryService(null, typeof(Microsoft.VisualStudio.Tools.Applications.Contract.IHostItemProviderContract).AssemblyQualifiedName)));
            // PrimaryCookie is a virtual property read inside the constructor, so a derived
            // override runs before the derived constructor body and must not depend on fields that
            // body sets. The host object is requested by this class's fixed full name, not by the
            // runtime derived type's name.
            global::System.AddIn.Contract.Automation.IRemoteObjectContract proxyAsBaseType = ((global::System.AddIn.Contract.Automation.IRemoteObjectContract)(itemProvider.GetHostObject("MileVia.VSTA.MaestroMacroHost.Application", this.PrimaryCookie).QueryContract(typeof(global::System.AddIn.Contract.Automation.IRemoteObjectContract).AssemblyQualifiedName)));
            this.remoteType = null;
            // typeInfrastructureManager here is the field, which its initializer set from GetMap()
            // before this body started.
            this.RemoteObject = new Microsoft.VisualStudio.Tools.Applications.RemoteObject(proxyAsBaseType, typeInfrastructureManager);
            this.RemoteType = this.RemoteObject.GetType();
            // The item provider and the service provider are each held in a ContractLock from here
            // until the entry-point OnShutdown disposes them.
            this.itemProviderLock = new Microsoft.VisualStudio.Tools.Applications.ContractLock<Microsoft.VisualStudio.Tools.Applications.Contract.IHostItemProviderContract>(itemProvider);
            this.hostContextLock = new Microsoft.VisualStudio.Tools.Applications.ContractLock<global::System.AddIn.Contract.IServiceProviderContract>(serviceProvider);
            // Registers this instance with the manager as the proxy for proxyAsBaseType, typed as
            // this class rather than the runtime derived type. This happens last, after
            // RemoteObject, RemoteType and both locks are in place.
            typeInfrastructureManager.CacheProxy(this, proxyAsBaseType, typeof(MileVia.VSTA.MaestroMacroHost.Application), true);
        }
        
        /// <summary>
        /// Overridable cookie passed to GetHostObject to choose which host object this proxy binds
        /// to. It is read during construction, so a later change has no effect on an existing
        /// instance.
        /// </summary>
        protected virtual string PrimaryCookie {
            get {
                return "";
            }
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
        [global::System.ComponentModel.BrowsableAttribute(false)]
        protected virtual Microsoft.VisualStudio.Tools.Applications.RemoteObject RemoteObject {
            get {
                return this.remoteObject;
            }
            set {
                remoteObject = value;
            }
        }
        
        /// <summary>
        /// Typical forwarding property. On first read it looks up a public instance property of
        /// this name on remoteType that returns bool and has no index parameters, then stores the
        /// PropertyInfo in its cache field. Every read calls GetValue with this as the target and
        /// an empty index array. If no match exists, the lookup yields null, nothing is cached, and
        /// the GetValue call throws NullReferenceException, repeating the lookup on each read.
        /// </summary>
        public bool IsSimulationMode {
            get {
                object[] paramArray0 = new object[0];
                if ((this.__vstaCacheIsSimulationMode35 == null)) {
                    this.__vstaCacheIsSimulationMode35 = this.remoteType.GetProperty("IsSimulationMode", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.GetProperty, null, typeof(bool), new System.Type[0], null);
                }
                // The unboxing cast throws NullReferenceException if the host returns null and
                // InvalidCastException if it returns a boxed value of another type.
                bool retVal0 = ((bool)(((System.Reflection.PropertyInfo)(this.__vstaCacheIsSimulationMode35)).GetValue(this, paramArray0)));
                return retVal0;
            }
        }
        
        /// <summary>
        /// Same lookup pattern typed as string. Casting null to string succeeds, so a null from the
        /// host reaches the caller as null instead of throwing.
        /// </summary>
        public string StorageVersion {
            get {
                object[] paramArray1 = new object[0];
                if ((this.__vstaCacheStorageVersion36 == null)) {
                    this.__vstaCacheStorageVersion36 = this.remoteType.GetProperty("StorageVersion", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.GetProperty, null, typeof(string), new System.Type[0], null);
                }
                string retVal1 = ((string)(((System.Reflection.PropertyInfo)(this.__vstaCacheStorageVersion36)).GetValue(this, paramArray1)));
                return retVal1;
            }
        }
        
        /// <summary>
        /// Returns the WindowWrapper produced by the host-side property. The reference cast passes
        /// null through and throws InvalidCastException for an object of any other type.
        /// </summary>
        public WindowWrapper HostWindow {
            get {
                object[] paramArray2 = new object[0];
                if ((this.__vstaCacheHostWindow37 == null)) {
                    this.__vstaCacheHostWindow37 = this.remoteType.GetProperty("HostWindow", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.GetProperty, null, typeof(WindowWrapper), new System.Type[0], null);
                }
                WindowWrapper retVal2 = ((WindowWrapper)(((System.Reflection.PropertyInfo)(this.__vstaCacheHostWindow37)).GetValue(this, paramArray2)));
                return retVal2;
            }
        }
        
        /// <summary>
        /// Read-only forwarder for the host's CLogServer. Each read asks the host again, so callers
        /// that hold the returned reference keep that particular object.
        /// </summary>
        public CLogServer ExecutionLogServer {
            get {
                object[] paramArray3 = new object[0];
                if ((this.__vstaCacheExecutionLogServer38 == null)) {
                    this.__vstaCacheExecutionLogServer38 = this.remoteType.GetProperty("ExecutionLogServer", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.GetProperty, null, typeof(CLogServer), new System.Type[0], null);
                }
                CLogServer retVal3 = ((CLogServer)(((System.Reflection.PropertyInfo)(this.__vstaCacheExecutionLogServer38)).GetValue(this, paramArray3)));
                return retVal3;
            }
        }
        
        /// <summary>
        /// The three pool properties differ only in the property name they look up. Each has its
        /// own cache field, so reading GlobalVariablesPool does not resolve LocalVariablesPool or
        /// ParametersPool.
        /// </summary>
        public CVariablesPoolProxy GlobalVariablesPool {
            get {
                object[] paramArray4 = new object[0];
                if ((this.__vstaCacheGlobalVariablesPool39 == null)) {
                    this.__vstaCacheGlobalVariablesPool39 = this.remoteType.GetProperty("GlobalVariablesPool", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.GetProperty, null, typeof(CVariablesPoolProxy), new System.Type[0], null);
                }
                CVariablesPoolProxy retVal4 = ((CVariablesPoolProxy)(((System.Reflection.PropertyInfo)(this.__vstaCacheGlobalVariablesPool39)).GetValue(this, paramArray4)));
                return retVal4;
            }
        }
        
        /// <summary>
        /// Same as GlobalVariablesPool but resolves the host property named LocalVariablesPool,
        /// cached separately in field 40.
        /// </summary>
        public CVariablesPoolProxy LocalVariablesPool {
            get {
                object[] paramArray5 = new object[0];
                if ((this.__vstaCacheLocalVariablesPool40 == null)) {
                    this.__vstaCacheLocalVariablesPool40 = this.remoteType.GetProperty("LocalVariablesPool", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.GetProperty, null, typeof(CVariablesPoolProxy), new System.Type[0], null);
                }
                CVariablesPoolProxy retVal5 = ((CVariablesPoolProxy)(((System.Reflection.PropertyInfo)(this.__vstaCacheLocalVariablesPool40)).GetValue(this, paramArray5)));
                return retVal5;
            }
        }
        
        /// <summary>
        /// Resolves the host property named ParametersPool. The returned object has the same
        /// CVariablesPoolProxy type as the other two pools.
        /// </summary>
        public CVariablesPoolProxy ParametersPool {
            get {
                object[] paramArray6 = new object[0];
                if ((this.__vstaCacheParametersPool41 == null)) {
                    this.__vstaCacheParametersPool41 = this.remoteType.GetProperty("ParametersPool", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.GetProperty, null, typeof(CVariablesPoolProxy), new System.Type[0], null);
                }
                CVariablesPoolProxy retVal6 = ((CVariablesPoolProxy)(((System.Reflection.PropertyInfo)(this.__vstaCacheParametersPool41)).GetValue(this, paramArray6)));
                return retVal6;
            }
        }
        
        /// <summary>
        /// Read-write. The getter and setter share one cache field, so whichever accessor runs
        /// first does the lookup, with GetProperty or SetProperty in its binding flags, and the
        /// other reuses that PropertyInfo without a lookup of its own.
        /// </summary>
        public string MacroParameterOutputs {
            get {
                object[] paramArray7 = new object[0];
                if ((this.__vstaCacheMacroParameterOutputs42 == null)) {
                    this.__vstaCacheMacroParameterOutputs42 = this.remoteType.GetProperty("MacroParameterOutputs", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.GetProperty, null, typeof(string), new System.Type[0], null);
                }
                string retVal7 = ((string)(((System.Reflection.PropertyInfo)(this.__vstaCacheMacroParameterOutputs42)).GetValue(this, paramArray7)));
                return retVal7;
            }
            set {
                // SetValue receives the new string as the value and an empty array as the index
                // arguments, because the host property takes no indexer parameters.
                object[] paramArray8 = new object[0];
                if ((this.__vstaCacheMacroParameterOutputs42 == null)) {
                    this.__vstaCacheMacroParameterOutputs42 = this.remoteType.GetProperty("MacroParameterOutputs", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.SetProperty, null, typeof(string), new System.Type[0], null);
                }
                ((System.Reflection.PropertyInfo)(this.__vstaCacheMacroParameterOutputs42)).SetValue(this, value, paramArray8);
            }
        }
        
        /// <summary>
        /// Same shared-cache arrangement as MacroParameterOutputs, using field 43 for both
        /// accessors.
        /// </summary>
        public string MacroParameterInputs {
            get {
                object[] paramArray9 = new object[0];
                if ((this.__vstaCacheMacroParameterInputs43 == null)) {
                    this.__vstaCacheMacroParameterInputs43 = this.remoteType.GetProperty("MacroParameterInputs", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.GetProperty, null, typeof(string), new System.Type[0], null);
                }
                string retVal8 = ((string)(((System.Reflection.PropertyInfo)(this.__vstaCacheMacroParameterInputs43)).GetValue(this, paramArray9)));
                return retVal8;
            }
            set {
                object[] paramArray10 = new object[0];
                if ((this.__vstaCacheMacroParameterInputs43 == null)) {
                    this.__vstaCacheMacroParameterInputs43 = this.remoteType.GetProperty("MacroParameterInputs", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.SetProperty, null, typeof(string), new System.Type[0], null);
                }
                ((System.Reflection.PropertyInfo)(this.__vstaCacheMacroParameterInputs43)).SetValue(this, value, paramArray10);
            }
        }
        
        /// <summary>
        /// Write-only: no getter exists, so the value set here cannot be read back through this
        /// proxy. The int is boxed when it is handed to SetValue.
        /// </summary>
        public int ThreadID {
            set {
                object[] paramArray11 = new object[0];
                if ((this.__vstaCacheThreadID44 == null)) {
                    this.__vstaCacheThreadID44 = this.remoteType.GetProperty("ThreadID", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.SetProperty, null, typeof(int), new System.Type[0], null);
                }
                ((System.Reflection.PropertyInfo)(this.__vstaCacheThreadID44)).SetValue(this, value, paramArray11);
            }
        }
        
        /// <summary>
        /// Read-only string forwarder. Like the other string properties, a null from the host is
        /// returned unchanged.
        /// </summary>
        public string CurrentApplicationName {
            get {
                object[] paramArray12 = new object[0];
                if ((this.__vstaCacheCurrentApplicationName45 == null)) {
                    this.__vstaCacheCurrentApplicationName45 = this.remoteType.GetProperty("CurrentApplicationName", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.GetProperty, null, typeof(string), new System.Type[0], null);
                }
                string retVal9 = ((string)(((System.Reflection.PropertyInfo)(this.__vstaCacheCurrentApplicationName45)).GetValue(this, paramArray12)));
                return retVal9;
            }
        }
        
        /// <summary>
        /// Resolves the host property named CurrentApplicationVersion and returns its string result
        /// as is.
        /// </summary>
        public string CurrentApplicationVersion {
            get {
                object[] paramArray13 = new object[0];
                if ((this.__vstaCacheCurrentApplicationVersion46 == null)) {
                    this.__vstaCacheCurrentApplicationVersion46 = this.remoteType.GetProperty("CurrentApplicationVersion", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.GetProperty, null, typeof(string), new System.Type[0], null);
                }
                string retVal10 = ((string)(((System.Reflection.PropertyInfo)(this.__vstaCacheCurrentApplicationVersion46)).GetValue(this, paramArray13)));
                return retVal10;
            }
        }
        
        /// <summary>
        /// Resolves the host property named CurrentMaestroUser. Each read goes to the host again;
        /// the value itself is not cached, only the PropertyInfo.
        /// </summary>
        public string CurrentMaestroUser {
            get {
                object[] paramArray14 = new object[0];
                if ((this.__vstaCacheCurrentMaestroUser47 == null)) {
                    this.__vstaCacheCurrentMaestroUser47 = this.remoteType.GetProperty("CurrentMaestroUser", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.GetProperty, null, typeof(string), new System.Type[0], null);
                }
                string retVal11 = ((string)(((System.Reflection.PropertyInfo)(this.__vstaCacheCurrentMaestroUser47)).GetValue(this, paramArray14)));
                return retVal11;
            }
        }
        
        /// <summary>
        /// The lookup requires a host property typed as the nested eAlarmManagerMode enum. The
        /// getter unboxes the result to that enum, so a host value of 0 reads as eEmbedded and 1 as
        /// ePopup.
        /// </summary>
        public MileVia.VSTA.MaestroMacroHost.Application.eAlarmManagerMode AlarmManagerMode {
            get {
                object[] paramArray15 = new object[0];
                if ((this.__vstaCacheAlarmManagerMode48 == null)) {
                    this.__vstaCacheAlarmManagerMode48 = this.remoteType.GetProperty("AlarmManagerMode", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.GetProperty, null, typeof(MileVia.VSTA.MaestroMacroHost.Application.eAlarmManagerMode), new System.Type[0], null);
                }
                MileVia.VSTA.MaestroMacroHost.Application.eAlarmManagerMode retVal12 = ((MileVia.VSTA.MaestroMacroHost.Application.eAlarmManagerMode)(((System.Reflection.PropertyInfo)(this.__vstaCacheAlarmManagerMode48)).GetValue(this, paramArray15)));
                return retVal12;
            }
            // Writes share the cache field with reads. The enum value is boxed into SetValue's
            // value argument.
            set {
                object[] paramArray16 = new object[0];
                if ((this.__vstaCacheAlarmManagerMode48 == null)) {
                    this.__vstaCacheAlarmManagerMode48 = this.remoteType.GetProperty("AlarmManagerMode", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.SetProperty, null, typeof(MileVia.VSTA.MaestroMacroHost.Application.eAlarmManagerMode), new System.Type[0], null);
                }
                ((System.Reflection.PropertyInfo)(this.__vstaCacheAlarmManagerMode48)).SetValue(this, value, paramArray16);
            }
        }
        
        /// <summary>
        /// Read-only forwarder returning the host's CVariable. The reference cast lets null through
        /// and rejects other types with InvalidCastException.
        /// </summary>
        public CVariable DeckVariable {
            get {
                object[] paramArray17 = new object[0];
                if ((this.__vstaCacheDeckVariable49 == null)) {
                    this.__vstaCacheDeckVariable49 = this.remoteType.GetProperty("DeckVariable", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.GetProperty, null, typeof(CVariable), new System.Type[0], null);
                }
                CVariable retVal13 = ((CVariable)(((System.Reflection.PropertyInfo)(this.__vstaCacheDeckVariable49)).GetValue(this, paramArray17)));
                return retVal13;
            }
        }

        /// <summary>
        /// Empty hook reached through the entry-point Initialize. A derived add-in overrides it for
        /// startup work, and calling the base version is optional because it does nothing.
        /// </summary>
        protected virtual void OnStartup() {
        }
        
        /// <summary>
        /// Empty hook reached through the entry-point InitializeDataBindings.
        /// </summary>
        protected virtual void InitializeDataBindings() {
        }
        
        /// <summary>
        /// Empty hook reached through the entry-point FinishInitialization.
        /// </summary>
        protected virtual void FinishInitialization() {
        }
        
        /// <summary>
        /// Runs first during the entry-point OnShutdown. The contract locks are still held while it
        /// runs and are released after it returns or throws.
        /// </summary>
        protected virtual void OnShutdown() {
        }
        
        /// <summary>
        /// Typical forwarding method. It builds an argument array matching the signature, looks up
        /// on first call a public instance method with exactly these parameter types, caches the
        /// MethodInfo, and invokes it on this. Here the IntPtr is boxed into slot 0 and nothing is
        /// returned.
        /// </summary>
        public void SetHostWindowHandle(System.IntPtr value) {
            object[] paramArray18 = new object[1];
            paramArray18[0] = value;
            if ((this.__vstaCacheSetHostWindowHandle0 == null)) {
                this.__vstaCacheSetHostWindowHandle0 = this.remoteType.GetMethod("SetHostWindowHandle", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(System.IntPtr) }, null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheSetHostWindowHandle0)).Invoke(this, paramArray18);
        }
        
        /// <summary>
        /// The byte argument is boxed into slot 0 and the lookup names byte as the parameter type.
        /// The bool result is unboxed, which throws if the host returns null.
        /// </summary>
        public bool GetInputState(byte inputNumber) {
            object[] paramArray19 = new object[1];
            paramArray19[0] = inputNumber;
            if ((this.__vstaCacheGetInputState1 == null)) {
                this.__vstaCacheGetInputState1 = this.remoteType.GetMethod("GetInputState", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(byte) }, null);
            }
            bool retVal14 = ((bool)(((System.Reflection.MethodInfo)(this.__vstaCacheGetInputState1)).Invoke(this, paramArray19)));
            return retVal14;
        }
        
        /// <summary>
        /// Arguments go into the array in declaration order, Property at 0 and ApplicationName at
        /// 1, matching the (string, string) type array used for the lookup.
        /// </summary>
        public string QueryMaestroProperty(string Property, string ApplicationName) {
            object[] paramArray20 = new object[2];
            paramArray20[0] = Property;
            paramArray20[1] = ApplicationName;
            if ((this.__vstaCacheQueryMaestroProperty2 == null)) {
                this.__vstaCacheQueryMaestroProperty2 = this.remoteType.GetMethod("QueryMaestroProperty", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string), typeof(string) }, null);
            }
            string retVal15 = ((string)(((System.Reflection.MethodInfo)(this.__vstaCacheQueryMaestroProperty2)).Invoke(this, paramArray20)));
            return retVal15;
        }
        
        /// <summary>
        /// Four arguments. ErrorCode is boxed into slot 2 between the strings, matching the type
        /// array (string, string, int, string).
        /// </summary>
        public void SetSimulatorError(string DeviceName, string InstructionName, int ErrorCode, string ErrorDescription) {
            object[] paramArray21 = new object[4];
            paramArray21[0] = DeviceName;
            paramArray21[1] = InstructionName;
            paramArray21[2] = ErrorCode;
            paramArray21[3] = ErrorDescription;
            if ((this.__vstaCacheSetSimulatorError3 == null)) {
                this.__vstaCacheSetSimulatorError3 = this.remoteType.GetMethod("SetSimulatorError", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string), typeof(string), typeof(int), typeof(string) }, null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheSetSimulatorError3)).Invoke(this, paramArray21);
        }
        
        /// <summary>
        /// Passes Data at slot 0 and ActionItem at slot 1 to the host method. It returns nothing
        /// and has no by-reference results.
        /// </summary>
        public void ReportAction(string Data, string ActionItem) {
            object[] paramArray22 = new object[2];
            paramArray22[0] = Data;
            paramArray22[1] = ActionItem;
            if ((this.__vstaCacheReportAction4 == null)) {
                this.__vstaCacheReportAction4 = this.remoteType.GetMethod("ReportAction", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string), typeof(string) }, null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheReportAction4)).Invoke(this, paramArray22);
        }
        
        /// <summary>
        /// Looks up a host method taking (string, string) and returns its string result. A null
        /// result passes through the cast unchanged.
        /// </summary>
        public string GetDeckVarIDAtLocation(string deckLoc, string layoutName) {
            object[] paramArray23 = new object[2];
            paramArray23[0] = deckLoc;
            paramArray23[1] = layoutName;
            if ((this.__vstaCacheGetDeckVarIDAtLocation5 == null)) {
                this.__vstaCacheGetDeckVarIDAtLocation5 = this.remoteType.GetMethod("GetDeckVarIDAtLocation", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string), typeof(string) }, null);
            }
            string retVal16 = ((string)(((System.Reflection.MethodInfo)(this.__vstaCacheGetDeckVarIDAtLocation5)).Invoke(this, paramArray23)));
            return retVal16;
        }
        
        /// <summary>
        /// Five by-reference parameters: their incoming values are copied into slots 2 to 6, and
        /// the type array marks them with MakeByRefType, so only a host method that takes them by
        /// reference matches. Invoke writes the results back into the array, and the lines after
        /// the call copy each slot back into the caller's variables.
        /// </summary>
        public string GetDeckInfoAtLocation(string deckLoc, string layoutName, ref string MaterialDesignation, ref string ConsumableName, ref string ConsumableType, ref string MaterialInformation, ref int NumberOfStackedConsumables) {
            object[] paramArray24 = new object[7];
            paramArray24[0] = deckLoc;
            paramArray24[1] = layoutName;
            paramArray24[2] = MaterialDesignation;
            paramArray24[3] = ConsumableName;
            paramArray24[4] = ConsumableType;
            paramArray24[5] = MaterialInformation;
            paramArray24[6] = NumberOfStackedConsumables;
            if ((this.__vstaCacheGetDeckInfoAtLocation6 == null)) {
                this.__vstaCacheGetDeckInfoAtLocation6 = this.remoteType.GetMethod("GetDeckInfoAtLocation", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string), typeof(string), typeof(string).MakeByRefType(), typeof(string).MakeByRefType(), typeof(string).MakeByRefType(), typeof(string).MakeByRefType(), typeof(int).MakeByRefType() }, null);
            }
            string retVal17 = ((string)(((System.Reflection.MethodInfo)(this.__vstaCacheGetDeckInfoAtLocation6)).Invoke(this, paramArray24)));
            // The copy-back runs only after Invoke returns, so if the call throws the caller's ref
            // variables keep their old values. The int cast at slot 6 unboxes, so a null written
            // there would throw.
            MaterialDesignation = ((string)(paramArray24[2]));
            ConsumableName = ((string)(paramArray24[3]));
            ConsumableType = ((string)(paramArray24[4]));
            MaterialInformation = ((string)(paramArray24[5]));
            NumberOfStackedConsumables = ((int)(paramArray24[6]));
            return retVal17;
        }
        
        /// <summary>
        /// vsLocTag is the location key shared with GetStackedConsumablesAtLocation. For example, a
        /// call with a tag and 3 forwards the tag and a boxed 3.
        /// </summary>
        public void SetStackedConsumablesAtLocation(string vsLocTag, int NumberOfStackedConsumables) {
            object[] paramArray25 = new object[2];
            paramArray25[0] = vsLocTag;
            paramArray25[1] = NumberOfStackedConsumables;
            if ((this.__vstaCacheSetStackedConsumablesAtLocation7 == null)) {
                this.__vstaCacheSetStackedConsumablesAtLocation7 = this.remoteType.GetMethod("SetStackedConsumablesAtLocation", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string), typeof(int) }, null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheSetStackedConsumablesAtLocation7)).Invoke(this, paramArray25);
        }
        
        /// <summary>
        /// Returns the host's int count for the location. The unboxing cast throws if the host
        /// returns null.
        /// </summary>
        public int GetStackedConsumablesAtLocation(string vsLocTag) {
            object[] paramArray26 = new object[1];
            paramArray26[0] = vsLocTag;
            if ((this.__vstaCacheGetStackedConsumablesAtLocation8 == null)) {
                this.__vstaCacheGetStackedConsumablesAtLocation8 = this.remoteType.GetMethod("GetStackedConsumablesAtLocation", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string) }, null);
            }
            int retVal18 = ((int)(((System.Reflection.MethodInfo)(this.__vstaCacheGetStackedConsumablesAtLocation8)).Invoke(this, paramArray26)));
            return retVal18;
        }
        
        /// <summary>
        /// Single string argument and string result, resolved against a host method with one string
        /// parameter.
        /// </summary>
        public string GetLayoutNameForMethod(string MethodName) {
            object[] paramArray27 = new object[1];
            paramArray27[0] = MethodName;
            if ((this.__vstaCacheGetLayoutNameForMethod9 == null)) {
                this.__vstaCacheGetLayoutNameForMethod9 = this.remoteType.GetMethod("GetLayoutNameForMethod", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string) }, null);
            }
            string retVal19 = ((string)(((System.Reflection.MethodInfo)(this.__vstaCacheGetLayoutNameForMethod9)).Invoke(this, paramArray27)));
            return retVal19;
        }
        
        /// <summary>
        /// Returns the host's object result without a cast, so null or any boxed type reaches the
        /// caller unchanged.
        /// </summary>
        public object GetGlobalVariableValue(string VariableName) {
            object[] paramArray28 = new object[1];
            paramArray28[0] = VariableName;
            if ((this.__vstaCacheGetGlobalVariableValue10 == null)) {
                this.__vstaCacheGetGlobalVariableValue10 = this.remoteType.GetMethod("GetGlobalVariableValue", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string) }, null);
            }
            object retVal20 = ((System.Reflection.MethodInfo)(this.__vstaCacheGetGlobalVariableValue10)).Invoke(this, paramArray28);
            return retVal20;
        }
        
        /// <summary>
        /// The lookup's second parameter type is object, so the host method must declare object
        /// there. Value is placed in the array as given, with a value type already boxed by this
        /// call.
        /// </summary>
        public void SetGlobalVariableValue(string VariableName, object Value) {
            object[] paramArray29 = new object[2];
            paramArray29[0] = VariableName;
            paramArray29[1] = Value;
            if ((this.__vstaCacheSetGlobalVariableValue11 == null)) {
                this.__vstaCacheSetGlobalVariableValue11 = this.remoteType.GetMethod("SetGlobalVariableValue", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string), typeof(object) }, null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheSetGlobalVariableValue11)).Invoke(this, paramArray29);
        }
        
        /// <summary>
        /// The local and parameter get/set pairs repeat the global pair, each with its own cache
        /// field.
        /// </summary>
        public object GetLocalVariableValue(string VariableName) {
            object[] paramArray30 = new object[1];
            paramArray30[0] = VariableName;
            if ((this.__vstaCacheGetLocalVariableValue12 == null)) {
                this.__vstaCacheGetLocalVariableValue12 = this.remoteType.GetMethod("GetLocalVariableValue", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string) }, null);
            }
            object retVal21 = ((System.Reflection.MethodInfo)(this.__vstaCacheGetLocalVariableValue12)).Invoke(this, paramArray30);
            return retVal21;
        }
        
        /// <summary>
        /// Resolves a host method taking (string, object). The variable name and value are passed
        /// in slots 0 and 1.
        /// </summary>
        public void SetLocalVariableValue(string VariableName, object Value) {
            object[] paramArray31 = new object[2];
            paramArray31[0] = VariableName;
            paramArray31[1] = Value;
            if ((this.__vstaCacheSetLocalVariableValue13 == null)) {
                this.__vstaCacheSetLocalVariableValue13 = this.remoteType.GetMethod("SetLocalVariableValue", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string), typeof(object) }, null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheSetLocalVariableValue13)).Invoke(this, paramArray31);
        }
        
        /// <summary>
        /// Returns the host's object result uncast, like the global and local getters.
        /// </summary>
        public object GetParameterVariableValue(string VariableName) {
            object[] paramArray32 = new object[1];
            paramArray32[0] = VariableName;
            if ((this.__vstaCacheGetParameterVariableValue14 == null)) {
                this.__vstaCacheGetParameterVariableValue14 = this.remoteType.GetMethod("GetParameterVariableValue", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string) }, null);
            }
            object retVal22 = ((System.Reflection.MethodInfo)(this.__vstaCacheGetParameterVariableValue14)).Invoke(this, paramArray32);
            return retVal22;
        }
        
        /// <summary>
        /// Same (string, object) signature as the other setters, resolved against the host method
        /// named SetParameterVariableValue.
        /// </summary>
        public void SetParameterVariableValue(string VariableName, object Value) {
            object[] paramArray33 = new object[2];
            paramArray33[0] = VariableName;
            paramArray33[1] = Value;
            if ((this.__vstaCacheSetParameterVariableValue15 == null)) {
                this.__vstaCacheSetParameterVariableValue15 = this.remoteType.GetMethod("SetParameterVariableValue", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string), typeof(object) }, null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheSetParameterVariableValue15)).Invoke(this, paramArray33);
        }
        
        /// <summary>
        /// Forwards an error as number, source and description in that slot order, matching the
        /// type array (int, string, string).
        /// </summary>
        public void RaiseErrorFromVSTA(int ErrorNumber, string source, string Description) {
            object[] paramArray34 = new object[3];
            paramArray34[0] = ErrorNumber;
            paramArray34[1] = source;
            paramArray34[2] = Description;
            if ((this.__vstaCacheRaiseErrorFromVSTA16 == null)) {
                this.__vstaCacheRaiseErrorFromVSTA16 = this.remoteType.GetMethod("RaiseErrorFromVSTA", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(int), typeof(string), typeof(string) }, null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheRaiseErrorFromVSTA16)).Invoke(this, paramArray34);
        }
        
        /// <summary>
        /// No arguments: an empty argument array and an empty type array, so only a parameterless
        /// host method matches.
        /// </summary>
        public void ClearErrorFromVSTA() {
            object[] paramArray35 = new object[0];
            if ((this.__vstaCacheClearErrorFromVSTA17 == null)) {
                this.__vstaCacheClearErrorFromVSTA17 = this.remoteType.GetMethod("ClearErrorFromVSTA", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[0], null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheClearErrorFromVSTA17)).Invoke(this, paramArray35);
        }
        
        /// <summary>
        /// All three parameters are by reference. For example, with ErrorNumber 0 coming in, slot 0
        /// holds a boxed 0 before the call and whatever the host writes there afterward, which the
        /// copy-back below unboxes into ErrorNumber.
        /// </summary>
        public void GetErrorInfoFromVSTA(ref int ErrorNumber, ref string source, ref string Description) {
            object[] paramArray36 = new object[3];
            paramArray36[0] = ErrorNumber;
            paramArray36[1] = source;
            paramArray36[2] = Description;
            if ((this.__vstaCacheGetErrorInfoFromVSTA18 == null)) {
                this.__vstaCacheGetErrorInfoFromVSTA18 = this.remoteType.GetMethod("GetErrorInfoFromVSTA", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(int).MakeByRefType(), typeof(string).MakeByRefType(), typeof(string).MakeByRefType() }, null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheGetErrorInfoFromVSTA18)).Invoke(this, paramArray36);
            // Copy-back order follows the slots. The int unbox comes first, so a null in slot 0
            // throws before source and Description are updated.
            ErrorNumber = ((int)(paramArray36[0]));
            source = ((string)(paramArray36[1]));
            Description = ((string)(paramArray36[2]));
        }
        
        /// <summary>
        /// Parameterless forwarder. It pairs with ShowHostGUI but keeps its own cache field.
        /// </summary>
        public void HideHostGUI() {
            object[] paramArray37 = new object[0];
            if ((this.__vstaCacheHideHostGUI19 == null)) {
                this.__vstaCacheHideHostGUI19 = this.remoteType.GetMethod("HideHostGUI", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[0], null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheHideHostGUI19)).Invoke(this, paramArray37);
        }
        
        /// <summary>
        /// Parameterless forwarder, resolved separately from HideHostGUI.
        /// </summary>
        public void ShowHostGUI() {
            object[] paramArray38 = new object[0];
            if ((this.__vstaCacheShowHostGUI20 == null)) {
                this.__vstaCacheShowHostGUI20 = this.remoteType.GetMethod("ShowHostGUI", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[0], null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheShowHostGUI20)).Invoke(this, paramArray38);
        }
        
        /// <summary>
        /// Passes the handler as a name string, not as a delegate, so the host receives only that
        /// string.
        /// </summary>
        public void SetAbortEventHandler(string handlerName) {
            object[] paramArray39 = new object[1];
            paramArray39[0] = handlerName;
            if ((this.__vstaCacheSetAbortEventHandler21 == null)) {
                this.__vstaCacheSetAbortEventHandler21 = this.remoteType.GetMethod("SetAbortEventHandler", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string) }, null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheSetAbortEventHandler21)).Invoke(this, paramArray39);
        }
        
        /// <summary>
        /// Same shape as SetAbortEventHandler: one string argument, resolved against the host
        /// method named SetAlarmHandler.
        /// </summary>
        public void SetAlarmHandler(string handlerName) {
            object[] paramArray40 = new object[1];
            paramArray40[0] = handlerName;
            if ((this.__vstaCacheSetAlarmHandler22 == null)) {
                this.__vstaCacheSetAlarmHandler22 = this.remoteType.GetMethod("SetAlarmHandler", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string) }, null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheSetAlarmHandler22)).Invoke(this, paramArray40);
        }
        
        /// <summary>
        /// The ThreadID parameter hides the ThreadID property inside this method, so slot 0 gets
        /// the argument and nothing from the property.
        /// </summary>
        public void ResolveAlarm(int ThreadID, int alarmID, string recoveryOption) {
            object[] paramArray41 = new object[3];
            paramArray41[0] = ThreadID;
            paramArray41[1] = alarmID;
            paramArray41[2] = recoveryOption;
            if ((this.__vstaCacheResolveAlarm23 == null)) {
                this.__vstaCacheResolveAlarm23 = this.remoteType.GetMethod("ResolveAlarm", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(int), typeof(int), typeof(string) }, null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheResolveAlarm23)).Invoke(this, paramArray41);
        }
        
        /// <summary>
        /// Three overloads share the host method name, so each keeps its own cache field and type
        /// array. C# overload resolution picks the wrapper at compile time, and its type array then
        /// selects the matching host overload. For example, the clsAccessory wrapper looks up
        /// (string, ref clsAccessory, string, string).
        /// </summary>
        public void AddDeckMaterialToNamedLayout(string vsLocTag, ref clsConsumable roConsOrAcc, string vsMaterialDesignation, string vsLayoutName) {
            object[] paramArray42 = new object[4];
            paramArray42[0] = vsLocTag;
            paramArray42[1] = roConsOrAcc;
            paramArray42[2] = vsMaterialDesignation;
            paramArray42[3] = vsLayoutName;
            if ((this.__vstaCacheAddDeckMaterialToNamedLayout24 == null)) {
                this.__vstaCacheAddDeckMaterialToNamedLayout24 = this.remoteType.GetMethod("AddDeckMaterialToNamedLayout", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string), typeof(clsConsumable).MakeByRefType(), typeof(string), typeof(string) }, null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheAddDeckMaterialToNamedLayout24)).Invoke(this, paramArray42);
            // roConsOrAcc is passed by reference, so the host may replace the object. The
            // copy-back assigns whatever is in slot 1, and the reference cast throws
            // InvalidCastException if that is not a clsConsumable.
            roConsOrAcc = ((clsConsumable)(paramArray42[1]));
        }
        
        /// <summary>
        /// The clsAccessory overload. Apart from the by-reference type and the cache field, its
        /// body matches the four-argument clsConsumable overload.
        /// </summary>
        public void AddDeckMaterialToNamedLayout(string vsLocTag, ref clsAccessory roConsOrAcc, string vsMaterialDesignation, string vsLayoutName) {
            object[] paramArray43 = new object[4];
            paramArray43[0] = vsLocTag;
            paramArray43[1] = roConsOrAcc;
            paramArray43[2] = vsMaterialDesignation;
            paramArray43[3] = vsLayoutName;
            if ((this.__vstaCacheAddDeckMaterialToNamedLayout25 == null)) {
                this.__vstaCacheAddDeckMaterialToNamedLayout25 = this.remoteType.GetMethod("AddDeckMaterialToNamedLayout", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string), typeof(clsAccessory).MakeByRefType(), typeof(string), typeof(string) }, null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheAddDeckMaterialToNamedLayout25)).Invoke(this, paramArray43);
            // Copies slot 1 back as a clsAccessory after the call. A null written there is passed
            // through to the caller.
            roConsOrAcc = ((clsAccessory)(paramArray43[1]));
        }
        
        /// <summary>
        /// The six-argument overload adds MaterialInformation and a stack count. It exists only for
        /// clsConsumable, so there is no accessory version with these extra arguments.
        /// </summary>
        public void AddDeckMaterialToNamedLayout(string vsLocTag, ref clsConsumable roConsOrAcc, string vsMaterialDesignation, string vsLayoutName, string MaterialInformation, int intNumberOfStackedConsumables) {
            object[] paramArray44 = new object[6];
            paramArray44[0] = vsLocTag;
            paramArray44[1] = roConsOrAcc;
            paramArray44[2] = vsMaterialDesignation;
            paramArray44[3] = vsLayoutName;
            paramArray44[4] = MaterialInformation;
            paramArray44[5] = intNumberOfStackedConsumables;
            if ((this.__vstaCacheAddDeckMaterialToNamedLayout26 == null)) {
                this.__vstaCacheAddDeckMaterialToNamedLayout26 = this.remoteType.GetMethod("AddDeckMaterialToNamedLayout", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string), typeof(clsConsumable).MakeByRefType(), typeof(string), typeof(string), typeof(string), typeof(int) }, null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheAddDeckMaterialToNamedLayout26)).Invoke(this, paramArray44);
            // Only slot 1 is by reference here; the other five arguments are not read back after
            // the call.
            roConsOrAcc = ((clsConsumable)(paramArray44[1]));
        }
        
        /// <summary>
        /// Forwards the location tag and layout name and returns nothing.
        /// </summary>
        public void RemoveDeckMaterial(string locationTag, string layoutName) {
            object[] paramArray45 = new object[2];
            paramArray45[0] = locationTag;
            paramArray45[1] = layoutName;
            if ((this.__vstaCacheRemoveDeckMaterial27 == null)) {
                this.__vstaCacheRemoveDeckMaterial27 = this.remoteType.GetMethod("RemoveDeckMaterial", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string), typeof(string) }, null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheRemoveDeckMaterial27)).Invoke(this, paramArray45);
        }
        
        /// <summary>
        /// The object comes from the host. A null result passes through the reference cast, and any
        /// other type throws InvalidCastException.
        /// </summary>
        public clsConsumable NewConsumable() {
            object[] paramArray46 = new object[0];
            if ((this.__vstaCacheNewConsumable28 == null)) {
                this.__vstaCacheNewConsumable28 = this.remoteType.GetMethod("NewConsumable", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[0], null);
            }
            clsConsumable retVal23 = ((clsConsumable)(((System.Reflection.MethodInfo)(this.__vstaCacheNewConsumable28)).Invoke(this, paramArray46)));
            return retVal23;
        }
        
        /// <summary>
        /// Same as NewConsumable but resolves NewAccessory and casts to clsAccessory.
        /// </summary>
        public clsAccessory NewAccessory() {
            object[] paramArray47 = new object[0];
            if ((this.__vstaCacheNewAccessory29 == null)) {
                this.__vstaCacheNewAccessory29 = this.remoteType.GetMethod("NewAccessory", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[0], null);
            }
            clsAccessory retVal24 = ((clsAccessory)(((System.Reflection.MethodInfo)(this.__vstaCacheNewAccessory29)).Invoke(this, paramArray47)));
            return retVal24;
        }
        
        /// <summary>
        /// All seven arguments are strings, including the value and the bounds, so numeric limits
        /// reach the host as text. Their slot order is scope, name, type, value, description,
        /// minimum, maximum.
        /// </summary>
        public void AddVariable(string scope, string variableName, string variableType, string variableValue, string variableDescription, string minimumValue, string maximumValue) {
            object[] paramArray48 = new object[7];
            paramArray48[0] = scope;
            paramArray48[1] = variableName;
            paramArray48[2] = variableType;
            paramArray48[3] = variableValue;
            paramArray48[4] = variableDescription;
            paramArray48[5] = minimumValue;
            paramArray48[6] = maximumValue;
            if ((this.__vstaCacheAddVariable30 == null)) {
                this.__vstaCacheAddVariable30 = this.remoteType.GetMethod("AddVariable", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string), typeof(string), typeof(string), typeof(string), typeof(string), typeof(string), typeof(string) }, null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheAddVariable30)).Invoke(this, paramArray48);
        }
        
        /// <summary>
        /// Returns a bool from the host and fills X, Y and Z through the by-reference slots 2 to 4.
        /// For example, calling with X = 0 boxes 0.0 into slot 2; if the host writes 12.5 there, X
        /// becomes 12.5 after the call.
        /// </summary>
        public bool GetTaughtPosition(string DeckLocation, string TaughtDevice, ref double X, ref double Y, ref double Z) {
            object[] paramArray49 = new object[5];
            paramArray49[0] = DeckLocation;
            paramArray49[1] = TaughtDevice;
            paramArray49[2] = X;
            paramArray49[3] = Y;
            paramArray49[4] = Z;
            if ((this.__vstaCacheGetTaughtPosition31 == null)) {
                this.__vstaCacheGetTaughtPosition31 = this.remoteType.GetMethod("GetTaughtPosition", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(string), typeof(string), typeof(double).MakeByRefType(), typeof(double).MakeByRefType(), typeof(double).MakeByRefType() }, null);
            }
            bool retVal25 = ((bool)(((System.Reflection.MethodInfo)(this.__vstaCacheGetTaughtPosition31)).Invoke(this, paramArray49)));
            // The copy-back runs after the bool result is unboxed, so a null result throws before
            // X, Y and Z are updated.
            X = ((double)(paramArray49[2]));
            Y = ((double)(paramArray49[3]));
            Z = ((double)(paramArray49[4]));
            return retVal25;
        }
        
        /// <summary>
        /// Passes the thread id and two pool proxies, which the lookup requires to be typed exactly
        /// as (int, CVariablesPoolProxy, CVariablesPoolProxy).
        /// </summary>
        public void SetThreadToPoolsMapping(int threadID, CVariablesPoolProxy localVarPool, CVariablesPoolProxy parmVarPool) {
            object[] paramArray50 = new object[3];
            paramArray50[0] = threadID;
            paramArray50[1] = localVarPool;
            paramArray50[2] = parmVarPool;
            if ((this.__vstaCacheSetThreadToPoolsMapping32 == null)) {
                this.__vstaCacheSetThreadToPoolsMapping32 = this.remoteType.GetMethod("SetThreadToPoolsMapping", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(int), typeof(CVariablesPoolProxy), typeof(CVariablesPoolProxy) }, null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheSetThreadToPoolsMapping32)).Invoke(this, paramArray50);
        }
        
        /// <summary>
        /// Returns the host's CThreadToPoolsMapping for the given id. A null result passes through
        /// the cast.
        /// </summary>
        public CThreadToPoolsMapping GetThreadToPoolsMapping(int threadID) {
            object[] paramArray51 = new object[1];
            paramArray51[0] = threadID;
            if ((this.__vstaCacheGetThreadToPoolsMapping33 == null)) {
                this.__vstaCacheGetThreadToPoolsMapping33 = this.remoteType.GetMethod("GetThreadToPoolsMapping", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[] { typeof(int) }, null);
            }
            CThreadToPoolsMapping retVal26 = ((CThreadToPoolsMapping)(((System.Reflection.MethodInfo)(this.__vstaCacheGetThreadToPoolsMapping33)).Invoke(this, paramArray51)));
            return retVal26;
        }
        
        /// <summary>
        /// Parameterless forwarder, resolved against the host method named
        /// ClearAllThreadToPoolsEntries.
        /// </summary>
        public void ClearAllThreadToPoolsEntries() {
            object[] paramArray52 = new object[0];
            if ((this.__vstaCacheClearAllThreadToPoolsEntries34 == null)) {
                this.__vstaCacheClearAllThreadToPoolsEntries34 = this.remoteType.GetMethod("ClearAllThreadToPoolsEntries", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, new System.Type[0], null);
            }
            ((System.Reflection.MethodInfo)(this.__vstaCacheClearAllThreadToPoolsEntries34)).Invoke(this, paramArray52);
        }
        
        /// <summary>
        /// Implicit values: eEmbedded is 0 and ePopup is 1. AlarmManagerMode converts host values
        /// using these numbers, so reordering the members changes what each host value means.
        /// </summary>
        public enum eAlarmManagerMode
        {
            eEmbedded,
            
            ePopup,
        }
        
        /// <summary>
        /// Implicit values in declaration order: eGlobalPool 0, eLocalPool 1, eParameterPool 2.
        /// </summary>
        public enum ePoolTypes
        {
            eGlobalPool,
            
            eLocalPool,
            
            eParameterPool,
        }
        
        /// <summary>
        /// One lazily filled MemberInfo for each forwarded member, null until first use and then
        /// cast to MethodInfo or PropertyInfo where it is used. Suffixes 0 to 34 hold methods and
        /// 35 to 49 hold properties. Filling them is unsynchronized, so concurrent first calls may
        /// each run the lookup, and the last store is kept.
        /// </summary>
        private System.Reflection.MemberInfo __vstaCacheSetHostWindowHandle0;
        
        private System.Reflection.MemberInfo __vstaCacheGetInputState1;
        
        private System.Reflection.MemberInfo __vstaCacheQueryMaestroProperty2;
        
        private System.Reflection.MemberInfo __vstaCacheSetSimulatorError3;
        
        private System.Reflection.MemberInfo __vstaCacheReportAction4;
        
        private System.Reflection.MemberInfo __vstaCacheGetDeckVarIDAtLocation5;
        
        private System.Reflection.MemberInfo __vstaCacheGetDeckInfoAtLocation6;
        
        private System.Reflection.MemberInfo __vstaCacheSetStackedConsumablesAtLocation7;
        
        private System.Reflection.MemberInfo __vstaCacheGetStackedConsumablesAtLocation8;
        
        private System.Reflection.MemberInfo __vstaCacheGetLayoutNameForMethod9;
        
        private System.Reflection.MemberInfo __vstaCacheGetGlobalVariableValue10;
        
        private System.Reflection.MemberInfo __vstaCacheSetGlobalVariableValue11;
        
        private System.Reflection.MemberInfo __vstaCacheGetLocalVariableValue12;
        
        private System.Reflection.MemberInfo __vstaCacheSetLocalVariableValue13;
        
        private System.Reflection.MemberInfo __vstaCacheGetParameterVariableValue14;
        
        private System.Reflection.MemberInfo __vstaCacheSetParameterVariableValue15;
        
        private System.Reflection.MemberInfo __vstaCacheRaiseErrorFromVSTA16;
        
        private System.Reflection.MemberInfo __vstaCacheClearErrorFromVSTA17;
        
        private System.Reflection.MemberInfo __vstaCacheGetErrorInfoFromVSTA18;
        
        private System.Reflection.MemberInfo __vstaCacheHideHostGUI19;
        
        private System.Reflection.MemberInfo __vstaCacheShowHostGUI20;
        
        private System.Reflection.MemberInfo __vstaCacheSetAbortEventHandler21;
        
        private System.Reflection.MemberInfo __vstaCacheSetAlarmHandler22;
        
        private System.Reflection.MemberInfo __vstaCacheResolveAlarm23;
        
        /// <summary>
        /// The three AddDeckMaterialToNamedLayout overloads each need a separate field, because a
        /// cached MethodInfo fits only one signature.
        /// </summary>
        private System.Reflection.MemberInfo __vstaCacheAddDeckMaterialToNamedLayout24;
        
        private System.Reflection.MemberInfo __vstaCacheAddDeckMaterialToNamedLayout25;
        
        private System.Reflection.MemberInfo __vstaCacheAddDeckMaterialToNamedLayout26;
        
        private System.Reflection.MemberInfo __vstaCacheRemoveDeckMaterial27;
        
        private System.Reflection.MemberInfo __vstaCacheNewConsumable28;
        
        private System.Reflection.MemberInfo __vstaCacheNewAccessory29;
        
        private System.Reflection.MemberInfo __vstaCacheAddVariable30;
        
        private System.Reflection.MemberInfo __vstaCacheGetTaughtPosition31;
        
        private System.Reflection.MemberInfo __vstaCacheSetThreadToPoolsMapping32;
        
        private System.Reflection.MemberInfo __vstaCacheGetThreadToPoolsMapping33;
        
        private System.Reflection.MemberInfo __vstaCacheClearAllThreadToPoolsEntries34;
        
        /// <summary>
        /// Property caches start here. Each holds a PropertyInfo found with GetProperty on
        /// remoteType.
        /// </summary>
        private System.Reflection.MemberInfo __vstaCacheIsSimulationMode35;
        
        private System.Reflection.MemberInfo __vstaCacheStorageVersion36;
        
        private System.Reflection.MemberInfo __vstaCacheHostWindow37;
        
        private System.Reflection.MemberInfo __vstaCacheExecutionLogServer38;
        
        private System.Reflection.MemberInfo __vstaCacheGlobalVariablesPool39;
        
        private System.Reflection.MemberInfo __vstaCacheLocalVariablesPool40;
        
        private System.Reflection.MemberInfo __vstaCacheParametersPool41;
        
        /// <summary>
        /// Shared by the getter and setter of MacroParameterOutputs.
        /// </summary>
        private System.Reflection.MemberInfo __vstaCacheMacroParameterOutputs42;
        
        /// <summary>
        /// Shared by the getter and setter of MacroParameterInputs.
        /// </summary>
        private System.Reflection.MemberInfo __vstaCacheMacroParameterInputs43;
        
        private System.Reflection.MemberInfo __vstaCacheThreadID44;
        
        private System.Reflection.MemberInfo __vstaCacheCurrentApplicationName45;
        
        private System.Reflection.MemberInfo __vstaCacheCurrentApplicationVersion46;
        
        private System.Reflection.MemberInfo __vstaCacheCurrentMaestroUser47;
        
        /// <summary>
        /// Shared by the getter and setter of AlarmManagerMode.
        /// </summary>
        private System.Reflection.MemberInfo __vstaCacheAlarmManagerMode48;
        
        private System.Reflection.MemberInfo __vstaCacheDeckVariable49;
        /// <summary>
        /// Holds the service-provider contract from the init arguments. It is set only by the
        /// protected constructor and is disposed and cleared during the entry-point OnShutdown.
        /// </summary>
        private Microsoft.VisualStudio.Tools.Applications.ContractLock<System.AddIn.Contract.IServiceProviderContract> hostContextLock;
        /// <summary>
        /// Holds the host item provider obtained from that service provider. Its lifetime matches
        /// hostContextLock, and OnShutdown releases it second.
        /// </summary>
        private Microsoft.VisualStudio.Tools.Applications.ContractLock<Microsoft.VisualStudio.Tools.Applications.Contract.IHostItemProviderContract> itemProviderLock;
    }
}
#pragma warning restore 1591
