/*
 * Filters which properties a component's style settings expose, based on the role's supported
 * properties. It also supplies a designer that keeps a control from being resized.
 * ShouldIncludeProperty matches each property name against the names of the
 * SupportedComponentProperties members. A match other than None is included only if the
 * ComponentRoleInfo passed to the constructor supports it. Four fixed names are always hidden, and
 * every other property is shown.
 */
#region Using directives

using System;
using Infragistics.Shared;
using Infragistics.Win;
using System.ComponentModel;
using Infragistics.Win.AppStyling;
using System.Drawing.Design;
using Infragistics.Win.AppStyling.Definitions;


#endregion // Using directives

namespace Infragistics.Win.AppStyling.Runtime
{
	internal class ComponentRoleCustomTypeDescriptor : CustomTypeDescriptorAdapter
	{
		private ComponentRoleInfo componentRoleInfo = null;
		internal ComponentRoleCustomTypeDescriptor (ComponentStyleSettings componentStyleSettings, ComponentRoleInfo componentRoleInfo)
		: base(componentStyleSettings)
		{
			this.componentRoleInfo = componentRoleInfo;
		}
		protected override bool ShouldIncludeProperty (PropertyDescriptor propertyDescriptor, Attribute[] attributes)
		{
			string name = propertyDescriptor.Name;
			string[] enumNames = Enum.GetNames (typeof (SupportedComponentProperties));
			// The names come from the enum itself, so the Enum.Parse below cannot fail for a name
			// that matched here; the comparison is case-sensitive.
			foreach (string enumName in enumNames)
			{
				if (name == enumName)
				{
					SupportedComponentProperties componentProperty = (SupportedComponentProperties)Enum.Parse (typeof (SupportedComponentProperties), name);

					// A property literally named None is not decided by the role: it falls through
					// to the fixed-name check and is then included.
					if (componentProperty != SupportedComponentProperties.None)
						return componentRoleInfo.IsPropertySupported (componentProperty);
				}
			}
			if (name == "RelatedObjects" || name == "SharedObjects" || name == "CustomProperties" || name == "Key")
				return false;
			return true;
		}

	}
	
}

// Prevents the control from being resized at design time.
//
namespace Infragistics.Win.AppStyling.Runtime
{
	internal class StateEditorSegmentDesigner : Infragistics.Win.UltraControlDesigner
	{
		public override System.Windows.Forms.Design.SelectionRules SelectionRules
		{
			get
			{
				// Complementing AllSizeable clears every resize-handle flag but keeps the other
				// rules from the base designer, such as moving.
				return (~System.Windows.Forms.Design.SelectionRules.AllSizeable) & base.SelectionRules;
			}
		}
	}
}
