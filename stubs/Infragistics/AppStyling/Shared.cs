// Plain stand-in for the Infragistics control library (namespaces Infragistics.Shared and
// Infragistics.Win): licensing, localised design-time attributes, a filtering type descriptor, a
// property grid page and the component, control and designer base classes.
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.IO;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Infragistics.Shared
{
	/// <summary>A licence granted by UltraLicenseProvider (which grants none).</summary>
	public partial class UltraLicense : License
	{
		private readonly string key;

		protected UltraLicense(string key) { this.key = key; }

		public override string LicenseKey { get { return key; } }

		public override void Dispose() { }
	}

	/// <summary>Names the product whose licence a component needs.</summary>
	[AttributeUsage(AttributeTargets.Class)]
	public sealed class UltraLicenseAttribute : Attribute
	{
		public UltraLicenseAttribute(string productName) { ProductName = productName; }

		public string ProductName { get; private set; }
	}

	/// <summary>
	/// Looks for the licence file of the product ("product.lic" beside the component's assembly). No
	/// licence file is shipped, so reading it fails with FileNotFoundException; a file that is
	/// there can't be checked against any key, so no licence is granted either way.
	/// </summary>
	public partial class UltraLicenseProvider : LicenseProvider
	{
		public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions)
		{
			UltraLicenseAttribute product = (UltraLicenseAttribute)Attribute.GetCustomAttribute(type, typeof(UltraLicenseAttribute));
			string fileName = Path.Combine(Path.GetDirectoryName(type.Assembly.Location), (product != null ? product.ProductName : type.Name) + ".lic");
			File.ReadAllText(fileName);
			if (allowExceptions)
				throw new LicenseException(type, instance, "The licence file " + fileName + " holds no valid licence.");
			return null;
		}
	}

	public interface IUltraLicensedComponent
	{
		UltraLicense License { get; }
	}

	public sealed class LocalizedCategoryAttribute : CategoryAttribute
	{
		public LocalizedCategoryAttribute(string category) : base(category) { }
	}

	public sealed class LocalizedDescriptionAttribute : DescriptionAttribute
	{
		public LocalizedDescriptionAttribute(string description) : base(description) { }
	}

	/// <summary>Design-time "About" box editor; there is none in the stand-in.</summary>
	public partial class AboutDialogEditor : UITypeEditor
	{
	}

	/// <summary>Shows an object's properties, leaving out those ShouldIncludeProperty refuses.</summary>
	public abstract partial class CustomTypeDescriptorAdapter : ICustomTypeDescriptor
	{
		private readonly object target;

		protected CustomTypeDescriptorAdapter(object target) { this.target = target; }

		protected virtual bool ShouldIncludeProperty(PropertyDescriptor propertyDescriptor, Attribute[] attributes) { return true; }

		public PropertyDescriptorCollection GetProperties(Attribute[] attributes)
		{
			PropertyDescriptorCollection included = new PropertyDescriptorCollection(null);
			foreach (PropertyDescriptor property in TypeDescriptor.GetProperties(target, attributes))
				if (ShouldIncludeProperty(property, attributes))
					included.Add(property);
			return included;
		}

		public PropertyDescriptorCollection GetProperties() { return GetProperties(null); }
		public object GetPropertyOwner(PropertyDescriptor pd) { return target; }
		public AttributeCollection GetAttributes() { return TypeDescriptor.GetAttributes(target); }
		public string GetClassName() { return TypeDescriptor.GetClassName(target); }
		public string GetComponentName() { return TypeDescriptor.GetComponentName(target); }
		public TypeConverter GetConverter() { return TypeDescriptor.GetConverter(target); }
		public EventDescriptor GetDefaultEvent() { return TypeDescriptor.GetDefaultEvent(target); }
		public PropertyDescriptor GetDefaultProperty() { return TypeDescriptor.GetDefaultProperty(target); }
		public object GetEditor(Type editorBaseType) { return TypeDescriptor.GetEditor(target, editorBaseType); }
		public EventDescriptorCollection GetEvents(Attribute[] attributes) { return TypeDescriptor.GetEvents(target, attributes); }
		public EventDescriptorCollection GetEvents() { return TypeDescriptor.GetEvents(target); }
	}

	/// <summary>A property grid page (a Windows Forms PropertyGrid) for a component's settings.</summary>
	public partial class UltraPropPagePropertyGrid : UserControl
	{
		private readonly PropertyGrid grid = new PropertyGrid();

		public UltraPropPagePropertyGrid(Infragistics.Win.UltraComponentBase component)
		{
			grid.Dock = DockStyle.Fill;
			grid.ToolbarVisible = false;
			grid.PropertyValueChanged += (s, e) => PropertyValueChanged?.Invoke(this, e);
			Controls.Add(grid);
		}

		public bool CommandsVisibleIfAvailable
		{
			get { return grid.CommandsVisibleIfAvailable; }
			set { grid.CommandsVisibleIfAvailable = value; }
		}

		public PropertySort PropertySort
		{
			get { return grid.PropertySort; }
			set { grid.PropertySort = value; }
		}

		public object SelectedObject
		{
			get { return grid.SelectedObject; }
			set { grid.SelectedObject = value; }
		}

		public event PropertyValueChangedEventHandler PropertyValueChanged;
	}
}

namespace Infragistics.Win
{
	/// <summary>Base of the library's components.</summary>
	public partial class UltraComponentBase : Component
	{
	}

	/// <summary>Base of the library's own controls; UseAppStyling turns the style manager's styling off.</summary>
	public partial class UltraControlBase : Control
	{
		public UltraControlBase()
		{
			SetStyle(ControlStyles.SupportsTransparentBackColor, true);
		}

		public bool UseAppStyling { get; set; } = true;
	}

	public partial class UltraComponentDesigner : ComponentDesigner
	{
	}

	public partial class UltraControlDesigner : ParentControlDesigner
	{
	}

	/// <summary>A form owned by a control or form other than its parent.</summary>
	public interface IOwnedForm
	{
		Control Owner { get; }
	}
}
