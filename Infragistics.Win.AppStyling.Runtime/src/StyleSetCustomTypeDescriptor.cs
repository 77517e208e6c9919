using System;
using System.ComponentModel;
using Infragistics.Shared;

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// Custom Type Descriptor for wrapping the public properties of StyleSetSettings,
	/// leaving out those that are edited elsewhere.
	/// </summary>
	internal class StyleSetCustomTypeDescriptor : Infragistics.Shared.CustomTypeDescriptorAdapter
	{

		#region Constructor
		internal StyleSetCustomTypeDescriptor( Infragistics.Win.AppStyling.StyleSetSettings styleSet )
			: base( styleSet ) 
		{
		}
		#endregion  //Constructor

		#region ShouldIncludeProperty
		/// <summary>
		/// Hides these five properties from the grid. The match is exact and case-sensitive, and
		/// every other property is shown.
		/// </summary>
		protected override bool ShouldIncludeProperty( System.ComponentModel.PropertyDescriptor propertyDescriptor, System.Attribute[ ] attributes )
		{
			string name = propertyDescriptor.Name;
			if ( name == "BasedOn" ||
				name == "ComponentStyles" ||
				name == "Key" ||
				name == "RoleStyles" ||
				name == "SharedObjects" )
				return false;

			return true;
		}
		#endregion
	}
}
