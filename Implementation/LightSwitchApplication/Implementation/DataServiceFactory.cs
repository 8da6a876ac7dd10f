using System;
using System.ServiceModel.DomainServices.Client;
using System.ComponentModel.DataAnnotations;
using Microsoft.LightSwitch;
using Microsoft.LightSwitch.Model;
using Microsoft.LightSwitch.Client;
using Microsoft.LightSwitch.Presentation;
using Microsoft.LightSwitch.Framework.Client;
using Microsoft.LightSwitch.Internal;

namespace LightSwitchApplication.Implementation
{
    [System.Diagnostics.DebuggerNonUserCode()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "10.0.0.0")]
    [System.ComponentModel.Composition.ExportAttribute(typeof(Microsoft.LightSwitch.Internal.IDataServiceFactory))]
    [System.ComponentModel.Composition.PartCreationPolicyAttribute(System.ComponentModel.Composition.CreationPolicy.Shared)]
    public class DataServiceFactory : Microsoft.LightSwitch.ClientGenerated.Implementation.DataServiceFactory
    {
        [System.Diagnostics.DebuggerNonUserCode()]
        public DataServiceFactory()
        {
        }

        protected override Microsoft.LightSwitch.IDataService CreateDataService(System.Type dataServiceType) {
            if (dataServiceType.Equals(typeof(LightSwitchApplication.ApplicationData)))
                return new LightSwitchApplication.ApplicationData();
            return base.CreateDataService(dataServiceType);
        }
        protected override Microsoft.LightSwitch.Internal.IDataServiceImplementation CreateDataServiceImplementation<TDataService>(TDataService dataService) {
            if ((typeof(TDataService).Equals(typeof(LightSwitchApplication.ApplicationData))))
                return new LightSwitchApplication.Implementation.ApplicationData(((Microsoft.LightSwitch.IDataService)((object)(dataService))));
            return base.CreateDataServiceImplementation<TDataService>(dataService);
        }
    }
}
