/*
 * Presents a consumable record that lives behind a System.AddIn contract as an ordinary class with
 * typed properties and methods, so callers can read and write it without handling contracts
 * themselves. The constructor wraps the incoming contract in a RemoteObject and then, through the
 * RemoteType setter, records the type in that object's inheritance chain whose full name equals
 * this class's full name. Every property accessor and method below uses one pattern. On first use
 * it looks up the matching public instance member on that recorded type by name and signature and
 * keeps it in a cache field. It then invokes the member by reflection with this instance as the
 * target. The two methods with ref parameters copy the values left in the argument array after the
 * call back into the caller's variables.
 */
using System;
using System.AddIn.Contract.Automation;
using System.ComponentModel;
using Microsoft.VisualStudio.Tools.Applications;
using Microsoft.VisualStudio.Tools.Applications.Contract;
using MileVia.VSTA.MaestroMacroHost;

namespace MileVia.VSTA.MaestroMacroHost {
    /// <summary>
    /// Implements IProxy so the hosting infrastructure can reach the contract behind an instance.
    /// The class keeps no copy of any consumable value: every get, set or method call becomes a
    /// reflection call on the member found on RemoteType.
    /// </summary>
    public class clsConsumable : IProxy {
        /// <summary>
        /// Backing field of the RemoteObject property. It holds the wrapper built from the
        /// constructor's contract and is read again by the explicit IProxy.Contract implementation.
        /// </summary>
        private RemoteObject remoteObject;
        /// <summary>
        /// Type on which every property and method lookup in this class is made. It is written only
        /// through the RemoteType setter, which accepts a value while this field is null and
        /// ignores later assignments.
        /// </summary>
        private Type remoteType;
        /// <summary>
        /// Member caches: each field starts null and receives the MethodInfo or PropertyInfo found
        /// by the first call that needs it. A lookup that finds nothing leaves its field null, so
        /// the search runs again on every later call until one succeeds.
        /// </summary>
        private System.Reflection.MemberInfo __vstaCacheGetCategoryAsEnum0;
        private System.Reflection.MemberInfo __vstaCacheGetDensityAsEnum1;
        private System.Reflection.MemberInfo __vstaCacheGetWellShapeAsEnum2;
        /// <summary>
        /// The Copy and CompareTo caches hold methods found by their by-ref parameter types. This
        /// means overloads with the same name but other parameter lists are told apart by
        /// signature, not by name alone.
        /// </summary>
        private System.Reflection.MemberInfo __vstaCacheCopy3;
        private System.Reflection.MemberInfo __vstaCacheCompareTo4;
        /// <summary>
        /// From here on, each property cache serves both accessors of its property. Whichever of
        /// get or set runs first stores the PropertyInfo, and the other accessor reuses it without
        /// a second search, even though the two searches pass different binding flags.
        /// </summary>
        private System.Reflection.MemberInfo __vstaCacheConsumableID5;
        private System.Reflection.MemberInfo __vstaCacheConsumableName6;
        private System.Reflection.MemberInfo __vstaCacheConsumableDescription7;
        private System.Reflection.MemberInfo __vstaCacheConsumableChangeComment8;
        private System.Reflection.MemberInfo __vstaCacheManufacturer9;
        private System.Reflection.MemberInfo __vstaCachePartNumber10;
        private System.Reflection.MemberInfo __vstaCacheWidth11;
        private System.Reflection.MemberInfo __vstaCacheLength12;
        private System.Reflection.MemberInfo __vstaCacheInsideLength13;
        private System.Reflection.MemberInfo __vstaCacheInsideWidth14;
        private System.Reflection.MemberInfo __vstaCacheHeight15;
        private System.Reflection.MemberInfo __vstaCacheCategory16;
        private System.Reflection.MemberInfo __vstaCacheDensity17;
        private System.Reflection.MemberInfo __vstaCacheColumns18;
        private System.Reflection.MemberInfo __vstaCacheRows19;
        private System.Reflection.MemberInfo __vstaCacheRowPitch20;
        private System.Reflection.MemberInfo __vstaCacheColumnPitch21;
        private System.Reflection.MemberInfo __vstaCacheWellShape22;
        private System.Reflection.MemberInfo __vstaCacheBottomShape23;
        private System.Reflection.MemberInfo __vstaCacheRowOffset24;
        private System.Reflection.MemberInfo __vstaCacheColumnOffset25;
        private System.Reflection.MemberInfo __vstaCacheWellsDiameter26;
        private System.Reflection.MemberInfo __vstaCacheWellsDepth27;
        /// <summary>
        /// Only a getter reads this cache and the Volume cache below, because dVdH and Volume
        /// expose no setter in this class.
        /// </summary>
        private System.Reflection.MemberInfo __vstaCachedVdH28;
        private System.Reflection.MemberInfo __vstaCacheVolume29;
        private System.Reflection.MemberInfo __vstaCacheT2StackingHeight30;
        private System.Reflection.MemberInfo __vstaCacheT2StackingOffset31;
        private System.Reflection.MemberInfo __vstaCacheConsumableUserName32;
        private System.Reflection.MemberInfo __vstaCacheIsValidSource33;
        private System.Reflection.MemberInfo __vstaCacheIsValidDestination34;
        private System.Reflection.MemberInfo __vstaCacheReadOnly35;
        private System.Reflection.MemberInfo __vstaCacheTopWidth36;
        private System.Reflection.MemberInfo __vstaCacheTopLength37;
        private System.Reflection.MemberInfo __vstaCacheTopHeight38;
        private System.Reflection.MemberInfo __vstaCacheNotchUL39;
        private System.Reflection.MemberInfo __vstaCacheNotchUR40;
        private System.Reflection.MemberInfo __vstaCacheNotchLL41;
        private System.Reflection.MemberInfo __vstaCacheNotchLR42;
        private System.Reflection.MemberInfo __vstaCacheColor43;
        private System.Reflection.MemberInfo __vstaCacheSkirtType44;

        /// <summary>
        /// The getter simply returns the recorded type. The setter does two things: it takes the
        /// given type only while nothing is recorded yet, and it then climbs BaseType until the
        /// full name equals the one in the string. For example, if the given type derives from this
        /// class through one intermediate type, the loop runs twice and stores this class's type.
        /// The walk expects a type with that name somewhere in the chain.
        /// </summary>
        internal Type RemoteType {
            get {
                return this.remoteType;
            }
            set {
                // Once a type has been recorded, later assignments are ignored silently. For that
                // reason the constructor clears the field before it assigns RemoteType.
                if ((this.remoteType == null)) {
                    this.remoteType = value;
                    // CompareOrdinal compares the two names code unit by code unit, with no
                    // culture or case folding, and returns 0 only on an exact match. If the
                    // starting type already matches, the loop body never runs.
                    while ((string.CompareOrdinal(this.remoteType.FullName, "MileVia.VSTA.MaestroMacroHost.clsConsumable") != 0)) {
                        this.remoteType = this.remoteType.BaseType;
                    }
                }
            }
        }

        /// <summary>
        /// Explicit interface member, so it is reachable only through an IProxy reference. It does
        /// not return the contract given to the constructor. It casts the current RemoteObject to
        /// IProxy and returns that object's Contract. A null RemoteObject, or one that does not
        /// implement IProxy, makes this getter throw.
        /// </summary>
        System.AddIn.Contract.IContract IProxy.Contract {
            get {
                return ((Microsoft.VisualStudio.Tools.Applications.IProxy)(this.RemoteObject)).Contract;
            }
        }

        /// <summary>
        /// The two attributes keep the constructor out of editor member lists and property grids.
        /// The steps run in a fixed order: validate both arguments, ask the contract for its
        /// IRemoteObjectContract view, and wrap that view in a RemoteObject. Only then is
        /// RemoteType recorded from the wrapper's runtime type, because the base-type walk needs
        /// the wrapper to exist.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        public clsConsumable(System.AddIn.Contract.IContract contract, TypeInfrastructureManager typeInfrastructureManager) {
            this.remoteObject = null;
            // Both arguments are checked before any contract call, so a null argument throws
            // ArgumentNullException naming that parameter and nothing is queried.
            if ((contract == null)) {
                throw new ArgumentNullException("contract");
            }
            if ((typeInfrastructureManager == null)) {
                throw new ArgumentNullException("typeInfrastructureManager");
            }
            // The contract is asked for the interface by its assembly-qualified name. The cast to
            // IRemoteObjectContract yields null if the query returns null, and that null is passed
            // on to the RemoteObject constructor unchanged.
            System.AddIn.Contract.Automation.IRemoteObjectContract remoteObjectContractRef = ((System.AddIn.Contract.Automation.IRemoteObjectContract)(contract.QueryContract(typeof(System.AddIn.Contract.Automation.IRemoteObjectContract).AssemblyQualifiedName)));
            // Needs to be null before the RemoteType assignment two steps below, because the
            // RemoteType setter only acts while this field is null.
            this.remoteType = null;
            // Assigned through the virtual property rather than the field, so a subclass that
            // overrides RemoteObject sees the new wrapper in its setter.
            this.RemoteObject = new RemoteObject(remoteObjectContractRef, typeInfrastructureManager);
            // RemoteObject here resolves to the property value, not the type of the same name,
            // because GetType is an instance method. That value's runtime type is the starting
            // point of the base-type walk in the RemoteType setter.
            this.RemoteType = RemoteObject.GetType();
        }

        /// <summary>
        /// Hidden from editors like the constructor. It is virtual so a subclass can supply or
        /// observe the wrapped object. The setter stores any reference without checks, including
        /// null, and IProxy.Contract reads through the getter.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        protected virtual RemoteObject RemoteObject {
            get {
                return this.remoteObject;
            }
            set {
                this.remoteObject = value;
            }
        }

        /// <summary>
        /// Reads and writes the remote string property named ConsumableID. Each read asks the
        /// remote property afresh, and nothing is kept in this object between calls.
        /// </summary>
        public string ConsumableID {
            get {
                // An empty argument array means the property takes no index arguments. It matches
                // the empty Type array in the lookup below, which limits the search to non-indexed
                // properties.
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // Only the first access searches: it looks for a public instance property with
                // this name, string as its type and no index parameters. If none matches, the
                // field stays null, the search repeats on the next access, and the call through
                // the null reference below throws NullReferenceException.
                if ((this.__vstaCacheConsumableID5 == null)) {
                    this.__vstaCacheConsumableID5 = this.remoteType.GetProperty("ConsumableID", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheConsumableID5;
                // Casting the boxed result to string lets a null remote value pass through as
                // null. A result of any other type would raise InvalidCastException.
                string retVal = ((string)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Uses the same cache field as the getter, so the first accessor to run decides which
            // PropertyInfo both use from then on.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheConsumableID5 == null)) {
                    this.__vstaCacheConsumableID5 = this.remoteType.GetProperty("ConsumableID", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                // The value goes to SetValue with the same empty index array. No check is made
                // here before it is sent.
                targetMethod = this.__vstaCacheConsumableID5;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// String property with the same get and set pattern as ConsumableID, but backed by its own
        /// cache field. Assigning null sends null as the new value.
        /// </summary>
        public string ConsumableName {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheConsumableName6 == null)) {
                    // Passing typeof(string) as the return type narrows the match. A property
                    // named ConsumableName of another type on the remote type is not picked, and
                    // the field then stays null.
                    this.__vstaCacheConsumableName6 = this.remoteType.GetProperty("ConsumableName", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheConsumableName6;
                // The result is cast to string, not converted, so a non-string value from the
                // remote side raises InvalidCastException instead of being turned into text.
                string retVal = ((string)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // The setter searches with the SetProperty flag only when the getter has not filled
            // the shared cache first.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheConsumableName6 == null)) {
                    this.__vstaCacheConsumableName6 = this.remoteType.GetProperty("ConsumableName", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheConsumableName6;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Remote string property reached through its own cache field. A get after a set makes a
        /// second reflection call, not a local read, so it returns whatever the remote property
        /// reports.
        /// </summary>
        public string ConsumableDescription {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // The search combines Instance and Public, so a static or non-public property of
                // this name is not considered.
                if ((this.__vstaCacheConsumableDescription7 == null)) {
                    this.__vstaCacheConsumableDescription7 = this.remoteType.GetProperty("ConsumableDescription", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheConsumableDescription7;
                // A null description from the remote side comes back as null, because a reference
                // cast of null succeeds.
                string retVal = ((string)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Shares __vstaCacheConsumableDescription7 with the getter above. The lookup below
            // runs only while that field is null.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheConsumableDescription7 == null)) {
                    this.__vstaCacheConsumableDescription7 = this.remoteType.GetProperty("ConsumableDescription", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheConsumableDescription7;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Remote string property with the same lazy lookup. Reads and writes go to the remote
        /// object one call at a time, and no change is batched or buffered here.
        /// </summary>
        public string ConsumableChangeComment {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // The name must match exactly as written here. A difference in case makes the
                // search fail, because IgnoreCase is not among the binding flags.
                if ((this.__vstaCacheConsumableChangeComment8 == null)) {
                    this.__vstaCacheConsumableChangeComment8 = this.remoteType.GetProperty("ConsumableChangeComment", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheConsumableChangeComment8;
                // The string cast passes null through unchanged.
                string retVal = ((string)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // The setter sends the value as given. An empty string and null are passed on as
            // different values, since nothing here normalises them.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheConsumableChangeComment8 == null)) {
                    this.__vstaCacheConsumableChangeComment8 = this.remoteType.GetProperty("ConsumableChangeComment", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheConsumableChangeComment8;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Remote string property following the same lookup, cache and invoke steps as the other
        /// string properties.
        /// </summary>
        public string Manufacturer {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // The lookup specifies no binder, so the default binder resolves it. The empty
                // Type array still restricts the match to a property with no index parameters.
                if ((this.__vstaCacheManufacturer9 == null)) {
                    this.__vstaCacheManufacturer9 = this.remoteType.GetProperty("Manufacturer", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheManufacturer9;
                // The result is cast to string, so null stays null.
                string retVal = ((string)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // The setter can be the first accessor to run. In that case it fills the shared cache,
            // and a later get reuses the PropertyInfo found here.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheManufacturer9 == null)) {
                    this.__vstaCacheManufacturer9 = this.remoteType.GetProperty("Manufacturer", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheManufacturer9;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Remote string property with its own cache field. PartNumber is handled as opaque text
        /// and is neither parsed nor trimmed here.
        /// </summary>
        public string PartNumber {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // The lookup is skipped once the field holds a PropertyInfo, so the search cost is
                // paid once per instance, not once per call.
                if ((this.__vstaCachePartNumber10 == null)) {
                    this.__vstaCachePartNumber10 = this.remoteType.GetProperty("PartNumber", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCachePartNumber10;
                // The string cast passes null through unchanged.
                string retVal = ((string)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Writes go straight to the remote property with no length or format check here.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCachePartNumber10 == null)) {
                    this.__vstaCachePartNumber10 = this.remoteType.GetProperty("PartNumber", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCachePartNumber10;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// First of the float properties. The lookup asks for a property typed float, so a
        /// same-named double or int property does not match.
        /// </summary>
        public float Width {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // Searched once per instance, then reused by both accessors through this field.
                if ((this.__vstaCacheWidth11 == null)) {
                    this.__vstaCacheWidth11 = this.remoteType.GetProperty("Width", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheWidth11;
                // The (float) cast unboxes the result, so the box must hold a float. A boxed
                // double raises InvalidCastException and a null raises NullReferenceException,
                // because no numeric conversion happens here.
                float retVal = ((float)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // The float value is boxed when it is passed to SetValue, so the remote property
            // receives a boxed float.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheWidth11 == null)) {
                    this.__vstaCacheWidth11 = this.remoteType.GetProperty("Width", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheWidth11;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Float property following the same pattern as Width, with its own cache field.
        /// </summary>
        public float Length {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // The name Length is searched as given, on the recorded type only. Members that
                // appear only on subtypes of that type are not found.
                if ((this.__vstaCacheLength12 == null)) {
                    this.__vstaCacheLength12 = this.remoteType.GetProperty("Length", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheLength12;
                // The value is unboxed as a float, so there is no rounding or conversion on the
                // way back. The number returned is the float the remote property produced.
                float retVal = ((float)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Shares the cache with the getter, and the lookup below runs only if neither accessor
            // has run before.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheLength12 == null)) {
                    this.__vstaCacheLength12 = this.remoteType.GetProperty("Length", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheLength12;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Float property with its own cache. Nothing here relates InsideLength to Length; each is
        /// a separate remote read or write.
        /// </summary>
        public float InsideLength {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // Float-typed, non-indexed, public instance property lookup, stored for later
                // calls.
                if ((this.__vstaCacheInsideLength13 == null)) {
                    this.__vstaCacheInsideLength13 = this.remoteType.GetProperty("InsideLength", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheInsideLength13;
                // The unboxing cast requires an exact float. A null result throws
                // NullReferenceException.
                float retVal = ((float)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // The setter passes the value through unchanged. Any range rule would have to come
            // from the remote side, since none is applied here.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheInsideLength13 == null)) {
                    this.__vstaCacheInsideLength13 = this.remoteType.GetProperty("InsideLength", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheInsideLength13;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Same float pattern as InsideLength, with its own cache field and independent remote
        /// calls.
        /// </summary>
        public float InsideWidth {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // A failed search leaves the field null, so the next access repeats the search
                // before failing the same way.
                if ((this.__vstaCacheInsideWidth14 == null)) {
                    this.__vstaCacheInsideWidth14 = this.remoteType.GetProperty("InsideWidth", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheInsideWidth14;
                // Unboxes the remote result as a float.
                float retVal = ((float)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Uses the PropertyInfo from the shared cache field when the getter has already filled
            // it.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheInsideWidth14 == null)) {
                    this.__vstaCacheInsideWidth14 = this.remoteType.GetProperty("InsideWidth", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheInsideWidth14;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Float property following the same steps as Width.
        /// </summary>
        public float Height {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // The first access stores the PropertyInfo, and every later get or set reuses it.
                if ((this.__vstaCacheHeight15 == null)) {
                    this.__vstaCacheHeight15 = this.remoteType.GetProperty("Height", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheHeight15;
                // A boxed float is expected. Any other boxed numeric type raises
                // InvalidCastException in this cast.
                float retVal = ((float)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // The value is sent as a boxed float through SetValue with no index arguments.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheHeight15 == null)) {
                    this.__vstaCacheHeight15 = this.remoteType.GetProperty("Height", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheHeight15;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Remote string property. GetCategoryAsEnum further down is a separate remote method call
        /// with its own cache, and this property shares nothing with it.
        /// </summary>
        public string Category {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // String-typed, non-indexed lookup, run once and then reused by both accessors.
                if ((this.__vstaCacheCategory16 == null)) {
                    this.__vstaCacheCategory16 = this.remoteType.GetProperty("Category", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheCategory16;
                // The string cast passes null through.
                string retVal = ((string)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // The setter sends any string, null included, without checking it against
            // enumConsumableCategory here.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheCategory16 == null)) {
                    this.__vstaCacheCategory16 = this.remoteType.GetProperty("Category", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheCategory16;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Remote string property. GetDensityAsEnum is a separate method call with its own cache
        /// field, so reading both makes two reflection calls.
        /// </summary>
        public string Density {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // The lookup matches name, string type and an empty index list.
                if ((this.__vstaCacheDensity17 == null)) {
                    this.__vstaCacheDensity17 = this.remoteType.GetProperty("Density", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheDensity17;
                // A null from the remote side stays null.
                string retVal = ((string)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Writes go through the cache field shared with the getter.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheDensity17 == null)) {
                    this.__vstaCacheDensity17 = this.remoteType.GetProperty("Density", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheDensity17;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Remote short property. The short type limits values to -32768 through 32767 on this
        /// side.
        /// </summary>
        public short Columns {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // The lookup asks for typeof(short), so an int property of the same name on the
                // remote type does not match.
                if ((this.__vstaCacheColumns18 == null)) {
                    this.__vstaCacheColumns18 = this.remoteType.GetProperty("Columns", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(short), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheColumns18;
                // The (short) cast unboxes, so the result must be a boxed short. A boxed int
                // raises InvalidCastException even when its value fits, for example 12.
                short retVal = ((short)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // A value such as 8 is boxed as a short and passed to SetValue as is.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheColumns18 == null)) {
                    this.__vstaCacheColumns18 = this.remoteType.GetProperty("Columns", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(short), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheColumns18;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Short property with the same rules as Columns: an exact short is unboxed on read and a
        /// boxed short is sent on write.
        /// </summary>
        public short Rows {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // First-use lookup, cached for both accessors.
                if ((this.__vstaCacheRows19 == null)) {
                    this.__vstaCacheRows19 = this.remoteType.GetProperty("Rows", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(short), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheRows19;
                // A null result throws NullReferenceException during unboxing, because short is a
                // value type.
                short retVal = ((short)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Setter sharing __vstaCacheRows19 with the getter.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheRows19 == null)) {
                    this.__vstaCacheRows19 = this.remoteType.GetProperty("Rows", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(short), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheRows19;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Float property following the same lookup and unboxing rules as Width.
        /// </summary>
        public float RowPitch {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // Searched once, then cached.
                if ((this.__vstaCacheRowPitch20 == null)) {
                    this.__vstaCacheRowPitch20 = this.remoteType.GetProperty("RowPitch", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheRowPitch20;
                // An exact float unbox with no conversion.
                float retVal = ((float)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // The new value is boxed as a float and sent to the remote property.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheRowPitch20 == null)) {
                    this.__vstaCacheRowPitch20 = this.remoteType.GetProperty("RowPitch", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheRowPitch20;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Float property with its own cache field. No pitch value is calculated here; reads and
        /// writes go to the remote property.
        /// </summary>
        public float ColumnPitch {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // The lookup matches a float-typed, non-indexed public instance property.
                if ((this.__vstaCacheColumnPitch21 == null)) {
                    this.__vstaCacheColumnPitch21 = this.remoteType.GetProperty("ColumnPitch", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheColumnPitch21;
                // Unboxes the result as a float.
                float retVal = ((float)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Shares the cache with the getter above.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheColumnPitch21 == null)) {
                    this.__vstaCacheColumnPitch21 = this.remoteType.GetProperty("ColumnPitch", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheColumnPitch21;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Remote string property. GetWellShapeAsEnum is a separate remote method with its own
        /// cache, and nothing here converts between the two.
        /// </summary>
        public string WellShape {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // String-typed lookup, run only while the cache field is null.
                if ((this.__vstaCacheWellShape22 == null)) {
                    this.__vstaCacheWellShape22 = this.remoteType.GetProperty("WellShape", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheWellShape22;
                // The string cast passes null through unchanged.
                string retVal = ((string)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // The setter applies no check against enumConsumableWellShape before sending the
            // value.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheWellShape22 == null)) {
                    this.__vstaCacheWellShape22 = this.remoteType.GetProperty("WellShape", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheWellShape22;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Remote string property. Unlike WellShape, no enum-returning method for it appears in
        /// this class.
        /// </summary>
        public string BottomShape {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // Lookup by name, string type and empty index list, stored for both accessors.
                if ((this.__vstaCacheBottomShape23 == null)) {
                    this.__vstaCacheBottomShape23 = this.remoteType.GetProperty("BottomShape", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheBottomShape23;
                // A null result comes back as null.
                string retVal = ((string)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // The value is sent as given through the shared cache entry.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheBottomShape23 == null)) {
                    this.__vstaCacheBottomShape23 = this.remoteType.GetProperty("BottomShape", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheBottomShape23;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Float property following the Width pattern.
        /// </summary>
        public float RowOffset {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // The first access finds and stores the PropertyInfo, and later calls skip this
                // search.
                if ((this.__vstaCacheRowOffset24 == null)) {
                    this.__vstaCacheRowOffset24 = this.remoteType.GetProperty("RowOffset", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheRowOffset24;
                // The result must be a boxed float for this unboxing cast to succeed.
                float retVal = ((float)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // The value is boxed as a float and written with no index arguments.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheRowOffset24 == null)) {
                    this.__vstaCacheRowOffset24 = this.remoteType.GetProperty("RowOffset", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheRowOffset24;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Float property mirroring RowOffset, with its own cache field.
        /// </summary>
        public float ColumnOffset {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // A failed search keeps the field null and repeats on the next access.
                if ((this.__vstaCacheColumnOffset25 == null)) {
                    this.__vstaCacheColumnOffset25 = this.remoteType.GetProperty("ColumnOffset", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheColumnOffset25;
                // Unboxes an exact float.
                float retVal = ((float)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Writes through the PropertyInfo shared with the getter.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheColumnOffset25 == null)) {
                    this.__vstaCacheColumnOffset25 = this.remoteType.GetProperty("ColumnOffset", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheColumnOffset25;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Float property with its own cache. The value is read and written as a single float, with
        /// nothing derived from it here.
        /// </summary>
        public float WellsDiameter {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // Float-typed lookup, cached for both accessors.
                if ((this.__vstaCacheWellsDiameter26 == null)) {
                    this.__vstaCacheWellsDiameter26 = this.remoteType.GetProperty("WellsDiameter", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheWellsDiameter26;
                // A null result throws during unboxing, since float is a value type.
                float retVal = ((float)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Sends the boxed float to the remote property.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheWellsDiameter26 == null)) {
                    this.__vstaCacheWellsDiameter26 = this.remoteType.GetProperty("WellsDiameter", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheWellsDiameter26;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Float property following the same pattern.
        /// </summary>
        public float WellsDepth {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // Searched on the recorded type once per instance.
                if ((this.__vstaCacheWellsDepth27 == null)) {
                    this.__vstaCacheWellsDepth27 = this.remoteType.GetProperty("WellsDepth", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheWellsDepth27;
                // The unboxing requires an exact float.
                float retVal = ((float)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Setter that shares the cache with the getter.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheWellsDepth27 == null)) {
                    this.__vstaCacheWellsDepth27 = this.remoteType.GetProperty("WellsDepth", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheWellsDepth27;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Getter-only float property: no setter exists here, so callers cannot assign dVdH through
        /// this class.
        /// </summary>
        public float dVdH {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // The lookup still requires a float-typed, non-indexed public instance property
                // named dVdH. A missing or differently typed one leaves the cache null.
                if ((this.__vstaCachedVdH28 == null)) {
                    this.__vstaCachedVdH28 = this.remoteType.GetProperty("dVdH", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCachedVdH28;
                // Unboxes the remote value as a float. Nothing is computed locally.
                float retVal = ((float)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
        }

        /// <summary>
        /// Getter-only float property like dVdH. The value comes from the remote property on each
        /// read, and none of this class's other properties feed into it here.
        /// </summary>
        public float Volume {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // Lookup run once and stored, with no setter to share it.
                if ((this.__vstaCacheVolume29 == null)) {
                    this.__vstaCacheVolume29 = this.remoteType.GetProperty("Volume", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheVolume29;
                // A null or non-float result makes this unboxing cast throw.
                float retVal = ((float)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
        }

        /// <summary>
        /// Float property read and written through its own cache field.
        /// </summary>
        public float T2StackingHeight {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // The name is matched exactly and case-sensitively, including the digit.
                if ((this.__vstaCacheT2StackingHeight30 == null)) {
                    this.__vstaCacheT2StackingHeight30 = this.remoteType.GetProperty("T2StackingHeight", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheT2StackingHeight30;
                // Unboxes an exact float.
                float retVal = ((float)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Writes the boxed float through the shared cache entry.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheT2StackingHeight30 == null)) {
                    this.__vstaCacheT2StackingHeight30 = this.remoteType.GetProperty("T2StackingHeight", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheT2StackingHeight30;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Float property following the same pattern as T2StackingHeight, with its own cache field.
        /// </summary>
        public float T2StackingOffset {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // First-use lookup stored for both accessors.
                if ((this.__vstaCacheT2StackingOffset31 == null)) {
                    this.__vstaCacheT2StackingOffset31 = this.remoteType.GetProperty("T2StackingOffset", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheT2StackingOffset31;
                // The result must be a boxed float.
                float retVal = ((float)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Sends the new float value with no index arguments.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheT2StackingOffset31 == null)) {
                    this.__vstaCacheT2StackingOffset31 = this.remoteType.GetProperty("T2StackingOffset", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheT2StackingOffset31;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Remote string property with its own cache field. It is independent of ConsumableName;
        /// each has its own lookup and remote call.
        /// </summary>
        public string ConsumableUserName {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // String-typed, non-indexed lookup.
                if ((this.__vstaCacheConsumableUserName32 == null)) {
                    this.__vstaCacheConsumableUserName32 = this.remoteType.GetProperty("ConsumableUserName", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheConsumableUserName32;
                // A null result stays null.
                string retVal = ((string)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Writes go through the cache shared with the getter.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheConsumableUserName32 == null)) {
                    this.__vstaCacheConsumableUserName32 = this.remoteType.GetProperty("ConsumableUserName", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheConsumableUserName32;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// First of the bool properties. The lookup requires a bool-typed property, and the result
        /// is unboxed as bool.
        /// </summary>
        public bool IsValidSource {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // Searched once per instance, then reused.
                if ((this.__vstaCacheIsValidSource33 == null)) {
                    this.__vstaCacheIsValidSource33 = this.remoteType.GetProperty("IsValidSource", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(bool), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheIsValidSource33;
                // A null result throws NullReferenceException during unboxing. A boxed integer
                // such as 1 raises InvalidCastException, because no conversion to bool happens.
                bool retVal = ((bool)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // The bool is boxed and sent. IsValidSource and IsValidDestination are set separately,
            // and nothing here ties them together.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheIsValidSource33 == null)) {
                    this.__vstaCacheIsValidSource33 = this.remoteType.GetProperty("IsValidSource", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(bool), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheIsValidSource33;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Bool property following the same rules as IsValidSource.
        /// </summary>
        public bool IsValidDestination {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // Bool-typed lookup, stored in this property's own field.
                if ((this.__vstaCacheIsValidDestination34 == null)) {
                    this.__vstaCacheIsValidDestination34 = this.remoteType.GetProperty("IsValidDestination", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(bool), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheIsValidDestination34;
                // The cast unboxes an exact bool.
                bool retVal = ((bool)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // The setter shares the cache with the getter.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheIsValidDestination34 == null)) {
                    this.__vstaCacheIsValidDestination34 = this.remoteType.GetProperty("IsValidDestination", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(bool), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheIsValidDestination34;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Bool property. No accessor in this class reads ReadOnly before sending a write, so
        /// setting it has no effect on how the other setters here behave.
        /// </summary>
        public bool ReadOnly {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // Lookup for a bool-typed, non-indexed property of this name.
                if ((this.__vstaCacheReadOnly35 == null)) {
                    this.__vstaCacheReadOnly35 = this.remoteType.GetProperty("ReadOnly", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(bool), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheReadOnly35;
                // Unboxes an exact bool.
                bool retVal = ((bool)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Sends the new flag value through the shared cache entry.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheReadOnly35 == null)) {
                    this.__vstaCacheReadOnly35 = this.remoteType.GetProperty("ReadOnly", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(bool), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheReadOnly35;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Float property, separate from Width, with its own cache field and remote calls.
        /// </summary>
        public float TopWidth {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // Float-typed lookup run once.
                if ((this.__vstaCacheTopWidth36 == null)) {
                    this.__vstaCacheTopWidth36 = this.remoteType.GetProperty("TopWidth", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheTopWidth36;
                // The result must be a boxed float.
                float retVal = ((float)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Writes a boxed float with no index arguments.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheTopWidth36 == null)) {
                    this.__vstaCacheTopWidth36 = this.remoteType.GetProperty("TopWidth", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheTopWidth36;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Float property with its own cache, separate from Length.
        /// </summary>
        public float TopLength {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // Searched once and reused by both accessors.
                if ((this.__vstaCacheTopLength37 == null)) {
                    this.__vstaCacheTopLength37 = this.remoteType.GetProperty("TopLength", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheTopLength37;
                // Exact float unboxing.
                float retVal = ((float)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // The setter shares the cache with the getter.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheTopLength37 == null)) {
                    this.__vstaCacheTopLength37 = this.remoteType.GetProperty("TopLength", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheTopLength37;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Float property with its own cache, separate from Height.
        /// </summary>
        public float TopHeight {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // First-use, float-typed lookup.
                if ((this.__vstaCacheTopHeight38 == null)) {
                    this.__vstaCacheTopHeight38 = this.remoteType.GetProperty("TopHeight", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheTopHeight38;
                // A null result throws during unboxing.
                float retVal = ((float)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Sends the boxed float.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheTopHeight38 == null)) {
                    this.__vstaCacheTopHeight38 = this.remoteType.GetProperty("TopHeight", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(float), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheTopHeight38;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// First of four bool properties that follow one pattern, each with its own cache field.
        /// The names are used as given.
        /// </summary>
        public bool NotchUL {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // Bool-typed lookup by exact name.
                if ((this.__vstaCacheNotchUL39 == null)) {
                    this.__vstaCacheNotchUL39 = this.remoteType.GetProperty("NotchUL", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(bool), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheNotchUL39;
                // Unboxes an exact bool.
                bool retVal = ((bool)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Writes the flag through the shared cache entry.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheNotchUL39 == null)) {
                    this.__vstaCacheNotchUL39 = this.remoteType.GetProperty("NotchUL", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(bool), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheNotchUL39;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Bool property with the same pattern as NotchUL. Setting one of the four has no effect
        /// here on the other three.
        /// </summary>
        public bool NotchUR {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // Lookup stored for both accessors.
                if ((this.__vstaCacheNotchUR40 == null)) {
                    this.__vstaCacheNotchUR40 = this.remoteType.GetProperty("NotchUR", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(bool), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheNotchUR40;
                // The result must be a boxed bool.
                bool retVal = ((bool)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Sends the boxed bool.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheNotchUR40 == null)) {
                    this.__vstaCacheNotchUR40 = this.remoteType.GetProperty("NotchUR", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(bool), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheNotchUR40;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Bool property following the same pattern as NotchUL.
        /// </summary>
        public bool NotchLL {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // Searched once per instance.
                if ((this.__vstaCacheNotchLL41 == null)) {
                    this.__vstaCacheNotchLL41 = this.remoteType.GetProperty("NotchLL", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(bool), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheNotchLL41;
                // Unboxes an exact bool.
                bool retVal = ((bool)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Setter that shares the cache with the getter.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheNotchLL41 == null)) {
                    this.__vstaCacheNotchLL41 = this.remoteType.GetProperty("NotchLL", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(bool), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheNotchLL41;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Last of the four bool properties with the same pattern.
        /// </summary>
        public bool NotchLR {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // Bool-typed lookup, cached on first use.
                if ((this.__vstaCacheNotchLR42 == null)) {
                    this.__vstaCacheNotchLR42 = this.remoteType.GetProperty("NotchLR", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(bool), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheNotchLR42;
                // A null result throws NullReferenceException during unboxing.
                bool retVal = ((bool)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Writes the boxed flag value.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheNotchLR42 == null)) {
                    this.__vstaCacheNotchLR42 = this.remoteType.GetProperty("NotchLR", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(bool), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheNotchLR42;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// The value is handled as a string, not a System.Drawing color, so any text, null
        /// included, passes through unchanged.
        /// </summary>
        public string Color {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // String-typed lookup. A remote Color property of any other type does not match.
                if ((this.__vstaCacheColor43 == null)) {
                    this.__vstaCacheColor43 = this.remoteType.GetProperty("Color", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheColor43;
                // The string cast passes null through.
                string retVal = ((string)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // Sends the string as given.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheColor43 == null)) {
                    this.__vstaCacheColor43 = this.remoteType.GetProperty("Color", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheColor43;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Remote string property, the last property in the class, with the same lookup, cache and
        /// invoke steps as the other string properties.
        /// </summary>
        public string SkirtType {
            get {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                // Lookup by exact name, string type and empty index list.
                if ((this.__vstaCacheSkirtType44 == null)) {
                    this.__vstaCacheSkirtType44 = this.remoteType.GetProperty("SkirtType", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheSkirtType44;
                // A null result stays null.
                string retVal = ((string)(((System.Reflection.PropertyInfo)(targetMethod)).GetValue(this, paramArrayLocal)));
                return retVal;
            }
            // The setter shares the cache with the getter.
            set {
                object[] paramArrayLocal = new object[0];
                System.Reflection.MemberInfo targetMethod = null;
                if ((this.__vstaCacheSkirtType44 == null)) {
                    this.__vstaCacheSkirtType44 = this.remoteType.GetProperty("SkirtType", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), typeof(string), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
                }
                targetMethod = this.__vstaCacheSkirtType44;
                ((System.Reflection.PropertyInfo)(targetMethod)).SetValue(this, value, paramArrayLocal);
            }
        }

        /// <summary>
        /// Calls the remote parameterless method of the same name and returns its result as
        /// enumConsumableCategory. It calls the method, not the Category property, and shares no
        /// cache with that property.
        /// </summary>
        public enumConsumableCategory GetCategoryAsEnum() {
            // An empty argument array matches the empty Type array in the lookup, so the
            // parameterless overload is the one invoked.
            object[] paramArrayLocal = new object[0];
            System.Reflection.MemberInfo targetMethod = null;
            if ((this.__vstaCacheGetCategoryAsEnum0 == null)) {
                // GetMethod is given an empty parameter-type list, which selects a method with no
                // parameters. An overload that takes arguments is not chosen.
                this.__vstaCacheGetCategoryAsEnum0 = this.remoteType.GetMethod("GetCategoryAsEnum", System.Reflection.BindingFlags.InvokeMethod | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
            }
            targetMethod = this.__vstaCacheGetCategoryAsEnum0;
            // Invoke returns the enum boxed as object, and the cast unboxes it. A null return
            // throws NullReferenceException. Exceptions thrown inside the remote method surface
            // wrapped in TargetInvocationException.
            enumConsumableCategory retVal = ((enumConsumableCategory)(((System.Reflection.MethodInfo)(targetMethod)).Invoke(this, paramArrayLocal)));
            return retVal;
        }

        /// <summary>
        /// Parameterless remote method call, following the same steps as GetCategoryAsEnum but with
        /// its own cache field.
        /// </summary>
        public enumConsumableDensity GetDensityAsEnum() {
            object[] paramArrayLocal = new object[0];
            System.Reflection.MemberInfo targetMethod = null;
            if ((this.__vstaCacheGetDensityAsEnum1 == null)) {
                // Lookup for a public instance method with no parameters, stored on first use.
                this.__vstaCacheGetDensityAsEnum1 = this.remoteType.GetMethod("GetDensityAsEnum", System.Reflection.BindingFlags.InvokeMethod | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
            }
            targetMethod = this.__vstaCacheGetDensityAsEnum1;
            // Unboxes the returned value as enumConsumableDensity.
            enumConsumableDensity retVal = ((enumConsumableDensity)(((System.Reflection.MethodInfo)(targetMethod)).Invoke(this, paramArrayLocal)));
            return retVal;
        }

        /// <summary>
        /// Parameterless remote method call returning enumConsumableWellShape, with the same lookup
        /// and cache steps.
        /// </summary>
        public enumConsumableWellShape GetWellShapeAsEnum() {
            object[] paramArrayLocal = new object[0];
            System.Reflection.MemberInfo targetMethod = null;
            if ((this.__vstaCacheGetWellShapeAsEnum2 == null)) {
                // A failed search leaves the field null, so the search repeats on the next call.
                this.__vstaCacheGetWellShapeAsEnum2 = this.remoteType.GetMethod("GetWellShapeAsEnum", System.Reflection.BindingFlags.InvokeMethod | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, ((System.Reflection.Binder)(null)), new System.Type[0], ((System.Reflection.ParameterModifier[])(null)));
            }
            targetMethod = this.__vstaCacheGetWellShapeAsEnum2;
            // Unboxes the result as enumConsumableWellShape.
            enumConsumableWellShape retVal = ((enumConsumableWellShape)(((System.Reflection.MethodInfo)(targetMethod)).Invoke(this, paramArrayLocal)));
            return retVal;
        }

        /// <summary>
        /// Invokes the remote Copy method, which takes its argument by reference, and then writes
        /// the slot value back to the caller's variable. For example, if the caller passes a
        /// variable holding consumable A and the remote method assigns B to its parameter, the
        /// variable holds B afterwards. If the method leaves the parameter alone, the variable
        /// still holds A.
        /// </summary>
        public void Copy(ref clsConsumable aConsumable) {
            // The argument goes into a one-element array because reflection passes by-ref
            // arguments through the array. Invoke writes the parameter's final value back into
            // this same slot.
            object[] paramArrayLocal = new object[] {
                    aConsumable};
            System.Reflection.MemberInfo targetMethod = null;
            if ((this.__vstaCacheCopy3 == null)) {
                // MakeByRefType describes a clsConsumable passed by reference. Without it, the
                // lookup would look for a by-value parameter and would not match a method with a
                // by-ref parameter.
                this.__vstaCacheCopy3 = this.remoteType.GetMethod("Copy", System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod | System.Reflection.BindingFlags.Instance, ((System.Reflection.Binder)(null)), new System.Type[1] {
                        typeof(clsConsumable).MakeByRefType()}, ((System.Reflection.ParameterModifier[])(null)));
            }
            // The MethodInfo comes from the cache, so later calls skip the signature search.
            targetMethod = this.__vstaCacheCopy3;
            ((System.Reflection.MethodInfo)(targetMethod)).Invoke(this, paramArrayLocal);
            // Reads the by-ref result from the array after Invoke. If Invoke throws, this line is
            // skipped and the caller's variable keeps its original value.
            aConsumable = ((clsConsumable)(paramArrayLocal[0]));
        }

        /// <summary>
        /// Invokes the remote CompareTo with four by-ref arguments and returns its
        /// enumConsumableComparison result. After the call it copies all four argument slots back
        /// into the caller's variables, so arrays the remote method assigns appear in
        /// DifferenceField, ThisConsumableValue and ComparedConsumableValue.
        /// </summary>
        public enumConsumableComparison CompareTo(ref clsConsumable aConsumable, ref string[] DifferenceField, ref string[] ThisConsumableValue, ref string[] ComparedConsumableValue) {
            // The slot order must match the parameter order of the type list below: consumable at
            // 0, then the three string arrays at 1, 2 and 3. The write-backs after Invoke read the
            // slots by the same indexes.
            object[] paramArrayLocal = new object[] {
                    aConsumable,
                    DifferenceField,
                    ThisConsumableValue,
                    ComparedConsumableValue};
            System.Reflection.MemberInfo targetMethod = null;
            if ((this.__vstaCacheCompareTo4 == null)) {
                // Each parameter type is made by-ref, so only a CompareTo whose four parameters
                // are all by reference, in this order and of these types, is found.
                this.__vstaCacheCompareTo4 = this.remoteType.GetMethod("CompareTo", System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod | System.Reflection.BindingFlags.Instance, ((System.Reflection.Binder)(null)), new System.Type[4] {
                        typeof(clsConsumable).MakeByRefType(),
                        typeof(string[]).MakeByRefType(),
                        typeof(string[]).MakeByRefType(),
                        typeof(string[]).MakeByRefType()}, ((System.Reflection.ParameterModifier[])(null)));
            }
            // Reuses the cached MethodInfo after the first call.
            targetMethod = this.__vstaCacheCompareTo4;
            // The returned box is unboxed as enumConsumableComparison. A null return throws
            // NullReferenceException before any ref value is copied back.
            enumConsumableComparison retVal = ((enumConsumableComparison)(((System.Reflection.MethodInfo)(targetMethod)).Invoke(this, paramArrayLocal)));
            // The write-backs happen only after Invoke returns normally. For example, if the
            // remote method assigns a two-element array to its DifferenceField parameter, slot 1
            // holds that array and the caller's DifferenceField receives it. A slot left as null
            // gives null.
            aConsumable = ((clsConsumable)(paramArrayLocal[0]));
            DifferenceField = ((string[])(paramArrayLocal[1]));
            ThisConsumableValue = ((string[])(paramArrayLocal[2]));
            ComparedConsumableValue = ((string[])(paramArrayLocal[3]));
            return retVal;
        }
    }
}
