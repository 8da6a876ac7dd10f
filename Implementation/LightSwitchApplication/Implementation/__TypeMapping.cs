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
    [System.ComponentModel.Composition.ExportAttribute(typeof(Microsoft.LightSwitch.Internal.ITypeMappingProvider))]
    [System.ComponentModel.Composition.PartCreationPolicyAttribute(System.ComponentModel.Composition.CreationPolicy.Shared)]
    /// This type provides a mapping to implementation type per definition type
    public class __TypeMapping : Microsoft.LightSwitch.Internal.ITypeMappingProvider
    {
        [System.Diagnostics.DebuggerNonUserCode()]
        public __TypeMapping()
        {
        }

        /// <summary>
        /// Provides the runtime implementation type for a definition type
        /// </summary>
        System.Type Microsoft.LightSwitch.Internal.ITypeMappingProvider.GetImplementationType(System.Type definitionType) {
            if (typeof(LightSwitchApplication.ScheduleViewAppt) .Equals(definitionType))
                return typeof(LightSwitchApplication.Implementation.ScheduleViewAppt);
            if (typeof(LightSwitchApplication.Product) .Equals(definitionType))
                return typeof(LightSwitchApplication.Implementation.Product);
            return null;
        }
    }
}
