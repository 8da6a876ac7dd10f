/*
 * Supplies the client-side implementation classes for the application: two MEF-exported factories
 * and two WCF RIA Services client entities. ApplicationFactory builds the Application object from
 * an application definition, and ModuleFactory returns Application.Current for whatever module is
 * asked for. Product and ScheduleViewAppt hold their field values, validate each assigned value,
 * and raise change notifications, which are also forwarded to a host that is handed in through
 * Initialize. The two entities form a one-to-many link: ScheduleViewAppt_Product stores the owning
 * Product's Id. Product.ScheduleViewAppts and ScheduleViewAppt.Product keep both ends in step
 * through filter callbacks and attach/detach callbacks that call back into each other's setters.
 */
#region Entity Implementations
namespace LightSwitchApplication.Implementation
{
    /// <summary>
    /// Exported under the IClientApplicationFactory contract with a Shared creation policy, so a
    /// MEF container resolving that contract hands out a single instance of this factory.
    /// </summary>
    [global::System.Diagnostics.DebuggerNonUserCode]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "10.0.0.0")]
    [global::System.ComponentModel.Composition.PartCreationPolicy(global::System.ComponentModel.Composition.CreationPolicy.Shared)]
    [global::System.ComponentModel.Composition.Export(typeof(global::Microsoft.LightSwitch.ClientGenerated.IClientApplicationFactory))]
    [global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
    public sealed class ApplicationFactory : global::Microsoft.LightSwitch.ClientGenerated.Implementation.ClientApplicationFactory
    {
        [global::System.Diagnostics.DebuggerNonUserCode]
        public ApplicationFactory()
        {
        }

        /// <summary>
        /// Each call wraps the given definition in a new Application; the factory keeps no state of
        /// its own between calls.
        /// </summary>
        protected override global::Microsoft.LightSwitch.Client.IClientApplication CreateApplication(global::Microsoft.LightSwitch.Model.IApplicationDefinition applicationDefinition)
        {
            return new Application(applicationDefinition);
        }
    }

    /// <summary>
    /// Registered under the module name given in the ModuleFactory attribute and exported as
    /// IModuleFactory with a Shared creation policy.
    /// </summary>
    [global::System.ComponentModel.Composition.PartCreationPolicy(global::System.ComponentModel.Composition.CreationPolicy.Shared)]
    [global::System.Diagnostics.DebuggerNonUserCode]
    [global::System.ComponentModel.Composition.Export(typeof(global::Microsoft.LightSwitch.IModuleFactory))]
    [global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "10.0.0.0")]
    [global::Microsoft.LightSwitch.Framework.Base.ModuleFactory("LightSwitchApplication")]
    public sealed class ModuleFactory : global::Microsoft.LightSwitch.Framework.Base.ModuleFactory
    {
        [global::System.Diagnostics.DebuggerNonUserCode]
        public ModuleFactory()
        {
        }

        /// <summary>
        /// The moduleDefinition argument is not read, so every request yields the same
        /// Application.Current object.
        /// </summary>
        public override global::Microsoft.LightSwitch.IModule GetModule(global::Microsoft.LightSwitch.Model.IModuleDefinition moduleDefinition)
        {
            return Application.Current;
        }
    }

    /// <summary>
    /// Client entity whose Id is its key and whose ScheduleViewAppts collection holds the
    /// appointments that point at that key.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "10.0.0.0")]
    [global::System.Runtime.Serialization.DataContract(Namespace = "http://schemas.datacontract.org/2004/07/ApplicationData.Implementation")]
    [global::System.Diagnostics.DebuggerNonUserCode]
    public sealed class Product : global::System.ServiceModel.DomainServices.Client.Entity, global::LightSwitchApplication.Product.DetailsClass.IImplementation
    {
        
        public Product()
        {
        }
        
        /// <summary>
        /// While the host reports the entity as newly added, no identity is returned. For example,
        /// two unsaved products that both still carry Id 0 therefore do not share identity 0.
        /// Before Initialize has run, __host is null and the stored Id is returned.
        /// </summary>
        public override object GetIdentity()
        {
            if (__host != null && __host.IsNewlyAdded)
            {
                return null;
            }
            return _Id;
        }
        
        #region Primitive Properties
        
        /// <summary>
        /// The key setter validates the value and raises a plain property-changed notification,
        /// without the data-member changing/changed pair that the Name setter uses.
        /// </summary>
        public int Id
        {
            get
            {
                return _Id;
            }
            set
            {
                // object.Equals on the boxed values makes an assignment of the same value a no-op,
                // so no validation or notification happens.
                if (!object.Equals(_Id, value))
                {
                    ValidateProperty("Id", value);
                    _Id = value;
                    this.RaisePropertyChanged("Id");
                }
            }
        }
        private int _Id;
        
        public string Name
        {
            get
            {
                return _Name;
            }
            set
            {
                if (!object.Equals(_Name, value))
                {
                    // The changing notice comes before validation and the changed notice after the
                    // store. If ValidateProperty throws, the field keeps its old value and only
                    // the changing notice has been raised.
                    RaiseDataMemberChanging("Name");
                    ValidateProperty("Name", value);
                    _Name = value;
                    RaiseDataMemberChanged("Name");
                }
            }
        }
        private string _Name;
        #endregion

        #region Association (EntityCollection) Properties

        /// <summary>
        /// Declares this side of the ScheduleViewAppt_Product association, keyed by this entity's
        /// Id and matched against the appointment's key member of the same name.
        /// </summary>
        [global::System.ComponentModel.DataAnnotations.Association("ScheduleViewAppt_Product", "Id", "ScheduleViewAppt_Product")]
        [global::System.Xml.Serialization.XmlIgnore]
        public global::System.ServiceModel.DomainServices.Client.EntityCollection<ScheduleViewAppt> ScheduleViewAppts
        {
            get
            {
                // The collection is created on first read. Its filter decides which appointments
                // belong here, and the attach/detach callbacks run as items are added or removed.
                return _ScheduleViewAppts ?? (_ScheduleViewAppts = new global::System.ServiceModel.DomainServices.Client.EntityCollection<ScheduleViewAppt>(this, "ScheduleViewAppts", this.FilterScheduleViewAppts, this.AttachScheduleViewAppts, this.DetachScheduleViewAppts));
            }
        }

        /// <summary>
        /// Setting entity.Product runs that entity's setter, which adds the appointment to this
        /// collection. The setter's previous != value check ends the round trip once both ends
        /// point at each other.
        /// </summary>
        private void AttachScheduleViewAppts(ScheduleViewAppt entity)
        {
            entity.Product = this;
        }

        /// <summary>
        /// Called when an appointment leaves this collection; assigning null also resets the
        /// appointment's key to 0 in the Product setter.
        /// </summary>
        private void DetachScheduleViewAppts(ScheduleViewAppt entity)
        {
            entity.Product = null;
        }

        private bool FilterScheduleViewAppts(ScheduleViewAppt entity)
        {
            // Membership is decided by the key, not by object references. For example, a Product
            // with Id 7 matches appointments whose ScheduleViewAppt_Product is 7.
            return object.Equals(entity.ScheduleViewAppt_Product, this.Id);
        }
        private global::System.ServiceModel.DomainServices.Client.EntityCollection<ScheduleViewAppt> _ScheduleViewAppts;
        #endregion

        /// <summary>
        /// Exposes the typed collection to the details interface as a non-generic sequence.
        /// </summary>
        global::System.Collections.IEnumerable global::LightSwitchApplication.Product.DetailsClass.IImplementation.ScheduleViewAppts
        {
            get
            {
                return this.ScheduleViewAppts;
            }
        }

        global::Microsoft.LightSwitch.Internal.IEntityImplementationHost global::Microsoft.LightSwitch.Internal.IEntityImplementation.Host
        {
            get
            {
                return __host;
            }
        }

        /// <summary>
        /// Stores the host. Until this runs, GetIdentity ignores the newly-added state and
        /// OnPropertyChanged forwards nothing.
        /// </summary>
        void global::Microsoft.LightSwitch.Internal.IEntityImplementation.Initialize(global::Microsoft.LightSwitch.Internal.IEntityImplementationHost host)
        {
            __host = host;
        }

        /// <summary>
        /// The base notification runs first, then the same property name is passed to the host, so
        /// listeners on both sides see every change.
        /// </summary>
        protected override void OnPropertyChanged(global::System.ComponentModel.PropertyChangedEventArgs e)
        {
            base.OnPropertyChanged(e);
            if (__host != null)
            {
                __host.RaisePropertyChanged(e.PropertyName);
            }
        }
        private global::Microsoft.LightSwitch.Internal.IEntityImplementationHost __host;
    }

    /// <summary>
    /// Client entity for a scheduled appointment; its ScheduleViewAppt_Product member holds the Id
    /// of the Product it belongs to.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "10.0.0.0")]
    [global::System.Runtime.Serialization.DataContract(Namespace = "http://schemas.datacontract.org/2004/07/ApplicationData.Implementation")]
    [global::System.Diagnostics.DebuggerNonUserCode]
    public sealed class ScheduleViewAppt : global::System.ServiceModel.DomainServices.Client.Entity, global::LightSwitchApplication.ScheduleViewAppt.DetailsClass.IImplementation
    {
        
        public ScheduleViewAppt()
        {
        }
        
        /// <summary>
        /// Same identity rule as Product: no identity while newly added under a host, otherwise the
        /// stored Id.
        /// </summary>
        public override object GetIdentity()
        {
            if (__host != null && __host.IsNewlyAdded)
            {
                return null;
            }
            return _Id;
        }
        
        #region Primitive Properties
        
        public int Id
        {
            get
            {
                return _Id;
            }
            set
            {
                if (!object.Equals(_Id, value))
                {
                    // Like Product.Id, the key setter skips the data-member changing/changed pair
                    // and raises only a property-changed notification.
                    ValidateProperty("Id", value);
                    _Id = value;
                    this.RaisePropertyChanged("Id");
                }
            }
        }
        private int _Id;
        
        public string Subject
        {
            get
            {
                return _Subject;
            }
            set
            {
                if (!object.Equals(_Subject, value))
                {
                    RaiseDataMemberChanging("Subject");
                    ValidateProperty("Subject", value);
                    _Subject = value;
                    RaiseDataMemberChanged("Subject");
                }
            }
        }
        private string _Subject;
        
        public System.DateTime StartTime
        {
            get
            {
                return _StartTime;
            }
            set
            {
                // DateTime values compare by value, so setting the same instant again raises
                // nothing.
                if (!object.Equals(_StartTime, value))
                {
                    RaiseDataMemberChanging("StartTime");
                    ValidateProperty("StartTime", value);
                    _StartTime = value;
                    RaiseDataMemberChanged("StartTime");
                }
            }
        }
        private System.DateTime _StartTime;
        
        public System.DateTime EndTime
        {
            get
            {
                return _EndTime;
            }
            set
            {
                if (!object.Equals(_EndTime, value))
                {
                    RaiseDataMemberChanging("EndTime");
                    ValidateProperty("EndTime", value);
                    _EndTime = value;
                    RaiseDataMemberChanged("EndTime");
                }
            }
        }
        private System.DateTime _EndTime;
        
        public string ApptGuid
        {
            get
            {
                return _ApptGuid;
            }
            set
            {
                if (!object.Equals(_ApptGuid, value))
                {
                    RaiseDataMemberChanging("ApptGuid");
                    ValidateProperty("ApptGuid", value);
                    _ApptGuid = value;
                    RaiseDataMemberChanged("ApptGuid");
                }
            }
        }
        private string _ApptGuid;
        
        public string Category
        {
            get
            {
                return _Category;
            }
            set
            {
                if (!object.Equals(_Category, value))
                {
                    RaiseDataMemberChanging("Category");
                    ValidateProperty("Category", value);
                    _Category = value;
                    RaiseDataMemberChanged("Category");
                }
            }
        }
        private string _Category;
        
        public string Importance
        {
            get
            {
                return _Importance;
            }
            set
            {
                if (!object.Equals(_Importance, value))
                {
                    RaiseDataMemberChanging("Importance");
                    ValidateProperty("Importance", value);
                    _Importance = value;
                    RaiseDataMemberChanged("Importance");
                }
            }
        }
        private string _Importance;
        
        public bool? IsAllDay
        {
            get
            {
                return _IsAllDay;
            }
            set
            {
                // With a nullable flag, null, false and true are three distinct values. For
                // example, going from null to false counts as a change and raises both notices.
                if (!object.Equals(_IsAllDay, value))
                {
                    RaiseDataMemberChanging("IsAllDay");
                    ValidateProperty("IsAllDay", value);
                    _IsAllDay = value;
                    RaiseDataMemberChanged("IsAllDay");
                }
            }
        }
        private bool? _IsAllDay;
        
        public string Location
        {
            get
            {
                return _Location;
            }
            set
            {
                if (!object.Equals(_Location, value))
                {
                    RaiseDataMemberChanging("Location");
                    ValidateProperty("Location", value);
                    _Location = value;
                    RaiseDataMemberChanged("Location");
                }
            }
        }
        private string _Location;
        
        public string RecurrenceRule
        {
            get
            {
                return _RecurrenceRule;
            }
            set
            {
                if (!object.Equals(_RecurrenceRule, value))
                {
                    RaiseDataMemberChanging("RecurrenceRule");
                    ValidateProperty("RecurrenceRule", value);
                    _RecurrenceRule = value;
                    RaiseDataMemberChanged("RecurrenceRule");
                }
            }
        }
        private string _RecurrenceRule;
        
        public string TimeMarker
        {
            get
            {
                return _TimeMarker;
            }
            set
            {
                if (!object.Equals(_TimeMarker, value))
                {
                    RaiseDataMemberChanging("TimeMarker");
                    ValidateProperty("TimeMarker", value);
                    _TimeMarker = value;
                    RaiseDataMemberChanged("TimeMarker");
                }
            }
        }
        private string _TimeMarker;
        
        public string URL
        {
            get
            {
                return _URL;
            }
            set
            {
                if (!object.Equals(_URL, value))
                {
                    RaiseDataMemberChanging("URL");
                    ValidateProperty("URL", value);
                    _URL = value;
                    RaiseDataMemberChanged("URL");
                }
            }
        }
        private string _URL;
        
        public string Description
        {
            get
            {
                return _Description;
            }
            set
            {
                if (!object.Equals(_Description, value))
                {
                    RaiseDataMemberChanging("Description");
                    ValidateProperty("Description", value);
                    _Description = value;
                    RaiseDataMemberChanged("Description");
                }
            }
        }
        private string _Description;
        
        /// <summary>
        /// Marked as a serialized data member whose original value is sent back on submit, so the
        /// previous owning Product key travels with the changed entity.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute]
        [global::System.ComponentModel.DataAnnotations.RoundtripOriginal]
        public int ScheduleViewAppt_Product
        {
            get
            {
                return _ScheduleViewAppt_Product;
            }
            set
            {
                if (!object.Equals(_ScheduleViewAppt_Product, value))
                {
                    RaiseDataMemberChanging("ScheduleViewAppt_Product");
                    ValidateProperty("ScheduleViewAppt_Product", value);
                    _ScheduleViewAppt_Product = value;
                    RaiseDataMemberChanged("ScheduleViewAppt_Product");
                }
            }
        }
        private int _ScheduleViewAppt_Product;
        #endregion

        #region Association (EntityObject) Properties

        /// <summary>
        /// Declares this side as the foreign-key end: its ScheduleViewAppt_Product member is
        /// matched against Product.Id.
        /// </summary>
        [global::System.ComponentModel.DataAnnotations.Association("ScheduleViewAppt_Product", "ScheduleViewAppt_Product", "Id", IsForeignKey=true)]
[global::System.Xml.Serialization.XmlIgnore]
        public Product Product
        {
            get
            {
                // The reference holder is created lazily, with FilterProduct as its lookup rule.
                if ((_Product == null))
                {
                    _Product = new global::System.ServiceModel.DomainServices.Client.EntityRef<Product>(this, "Product", this.FilterProduct);
                }
            return _Product.Entity;
            }
            set
            {
                global::LightSwitchApplication.Implementation.ScheduleViewAppt current = this;
                // Reading through the getter also creates _Product when needed, so the
                // _Product.Entity writes below never hit a null field.
                global::LightSwitchApplication.Implementation.Product previous = current.Product;
                // Reference comparison; assigning the Product already held does nothing, which
                // ends the nested calls made by the collection's attach and detach callbacks.
                if ((previous != value))
                {
                    ValidateProperty("Product", value);
                    if ((previous != null))
                    {
                        // The reference is cleared before the old collection's Remove runs. That
                        // Remove's detach callback assigns null back into this setter.
                        _Product.Entity = null;
                        previous.ScheduleViewAppts.Remove(this);
                    }
                    if ((value != null))
                    {
                        // The key is written before the reference is set, so FilterProduct and the
                        // Product's collection filter both match the new owner. For example, a
                        // Product with Id 12 sets the key to 12, and assigning null sets it to 0.
                        current.ScheduleViewAppt_Product = value.Id;

                    }
                    else
                    {
                        current.ScheduleViewAppt_Product = default(int);
                    }
                    _Product.Entity = value;
                    if ((value != null))
                    {
                        // Adding runs AttachScheduleViewAppts, which assigns this same Product
                        // again. Because _Product.Entity already holds it, the nested call sees no
                        // change and returns.
                        value.ScheduleViewAppts.Add(this);
                    }
                    // Raised through RaisePropertyChanged, so OnPropertyChanged also forwards it
                    // to the host.
                    RaisePropertyChanged("Product");
                }
            }
        }
        private global::System.ServiceModel.DomainServices.Client.EntityRef<Product> _Product;
    
        /// <summary>
        /// Matches a Product by key: the Product whose Id equals this appointment's stored
        /// ScheduleViewAppt_Product.
        /// </summary>
        private bool FilterProduct(Product entity)
        {
            global::LightSwitchApplication.Implementation.ScheduleViewAppt current = this;
            return object.Equals(entity.Id, current.ScheduleViewAppt_Product);
        }
        #endregion
        /// <summary>
        /// Lets the details interface read and write the link through the typed Product property
        /// and its syncing logic.
        /// </summary>
        global::Microsoft.LightSwitch.Internal.IEntityImplementation global::LightSwitchApplication.ScheduleViewAppt.DetailsClass.IImplementation.Product
        {
            get
            {
                return this.Product;
            }
            set
            {
                // The cast accepts null, which clears the link; any implementation that is not a
                // Product throws InvalidCastException.
                this.Product = (global::LightSwitchApplication.Implementation.Product)value;
            }
        }

        global::Microsoft.LightSwitch.Internal.IEntityImplementationHost global::Microsoft.LightSwitch.Internal.IEntityImplementation.Host
        {
            get
            {
                return __host;
            }
        }

        /// <summary>
        /// Same host hookup as Product; without it, property changes stay local to the entity.
        /// </summary>
        void global::Microsoft.LightSwitch.Internal.IEntityImplementation.Initialize(global::Microsoft.LightSwitch.Internal.IEntityImplementationHost host)
        {
            __host = host;
        }

        /// <summary>
        /// Forwards each property change, including the Product link, to the host after the base
        /// class has handled it.
        /// </summary>
        protected override void OnPropertyChanged(global::System.ComponentModel.PropertyChangedEventArgs e)
        {
            base.OnPropertyChanged(e);
            if (__host != null)
            {
                __host.RaisePropertyChanged(e.PropertyName);
            }
        }
        private global::Microsoft.LightSwitch.Internal.IEntityImplementationHost __host;
    }

}
#endregion
