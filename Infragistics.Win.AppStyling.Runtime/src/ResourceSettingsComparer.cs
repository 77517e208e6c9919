/*
 * Orders objects cast to ResourceSettings by calling CompareTo on their Name values, giving a
 * non-generic IComparer for sorting these settings.
 */
using System;
using System.Collections;

namespace Infragistics.Win.AppStyling.Runtime
{
	internal class ResourceSettingsComparer : IComparer		
	{
		#region IComparer Members

		int IComparer.Compare(object x, object y)
		{
			ResourceSettings xResourceSettings = x as ResourceSettings;
			ResourceSettings yResourceSettings = y as ResourceSettings;
            
			return xResourceSettings.Name.CompareTo( yResourceSettings.Name );			
		}

		#endregion
	}
}
