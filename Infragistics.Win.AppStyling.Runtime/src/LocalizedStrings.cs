/*
 * Exposes the editor's user-facing strings as static properties, so callers never spell out
 * resource keys themselves. Each getter calls SR.GetString with a literal key equal to its own
 * name and keeps nothing, so every read repeats the lookup. The key is a separate string literal,
 * so renaming a property does not change its key, and each lookup depends on a resource entry
 * existing under that literal.
 */
using Infragistics.Shared;

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>The editor's strings that are read as properties; each comes from SR under its own name.</summary>
	internal static class LocalizedStrings
	{
		/// <summary>
		/// These are the texts of the role tree's grouping nodes. Utils.GetRoleContext recognises
		/// the "All Components" node by comparing against RoleTree.AllComponentsNodeKey, not
		/// against this text, so translating the text does not change which context that node maps
		/// to.
		/// </summary>
		internal static string AllComponentsNodeText { get { return SR.GetString("AllComponentsNodeText"); } }
		internal static string ComponentRolesNodeText { get { return SR.GetString("ComponentRolesNodeText"); } }
		internal static string InboxComponentsNodeText { get { return SR.GetString("InboxComponentsNodeText"); } }
		internal static string InfragisticsComponentsNodeText { get { return SR.GetString("InfragisticsComponentsNodeText"); } }
		/// <summary>
		/// Message and prompt strings come in Text/Title pairs that share one stem. Each half is
		/// looked up on its own, so both resource entries are needed for a pair to read fully.
		/// </summary>
		internal static string MessageRoleNotValidForCurrentStyleSetText { get { return SR.GetString("MessageRoleNotValidForCurrentStyleSetText"); } }
		internal static string MessageRoleNotValidForCurrentStyleSetTitle { get { return SR.GetString("MessageRoleNotValidForCurrentStyleSetTitle"); } }
		internal static string PromptToChangeDefaultComponentStyleSetText { get { return SR.GetString("PromptToChangeDefaultComponentStyleSetText"); } }
		internal static string PromptToChangeDefaultComponentStyleSetTitle { get { return SR.GetString("PromptToChangeDefaultComponentStyleSetTitle"); } }
		internal static string PromptToDeleteResourceDialogText { get { return SR.GetString("PromptToDeleteResourceDialogText"); } }
		internal static string PromptToDeleteResourceDialogTitle { get { return SR.GetString("PromptToDeleteResourceDialogTitle"); } }
		internal static string PromptToDeleteStyleSetDialogText { get { return SR.GetString("PromptToDeleteStyleSetDialogText"); } }
		internal static string PromptToDeleteStyleSetDialogTitle { get { return SR.GetString("PromptToDeleteStyleSetDialogTitle"); } }
		internal static string PromptToSaveDialogText { get { return SR.GetString("PromptToSaveDialogText"); } }
		internal static string PromptToSaveDialogTitle { get { return SR.GetString("PromptToSaveDialogTitle"); } }
		internal static string PropertyEditor_BackgroundChunk_Title { get { return SR.GetString("PropertyEditor_BackgroundChunk_Title"); } }
		internal static string PropertyEditor_ImageChunk_Title { get { return SR.GetString("PropertyEditor_ImageChunk_Title"); } }
		internal static string PropertyEditor_ResourcesChunk_NoResources { get { return SR.GetString("PropertyEditor_ResourcesChunk_NoResources"); } }
		internal static string PropertyEditor_ResourcesChunk_Title { get { return SR.GetString("PropertyEditor_ResourcesChunk_Title"); } }
		internal static string RoleEditor_CommonComponentProperties { get { return SR.GetString("RoleEditor_CommonComponentProperties"); } }
		internal static string RoleEditor_ComponentSpecificProperties { get { return SR.GetString("RoleEditor_ComponentSpecificProperties"); } }
		internal static string RoleEditor_Tab_Properties { get { return SR.GetString("RoleEditor_Tab_Properties"); } }
		internal static string RoleFilterShowAll { get { return SR.GetString("RoleFilterShowAll"); } }
		internal static string SharedObjectRolesNodeText { get { return SR.GetString("SharedObjectRolesNodeText"); } }
		/// <summary>
		/// The three style-set toolbar button captions are separate keys, so each can be translated
		/// independently.
		/// </summary>
		internal static string ToolbarButton_StyleSet_Add { get { return SR.GetString("ToolbarButton_StyleSet_Add"); } }
		internal static string ToolbarButton_StyleSet_Manage { get { return SR.GetString("ToolbarButton_StyleSet_Manage"); } }
		internal static string ToolbarButton_StyleSet_Remove { get { return SR.GetString("ToolbarButton_StyleSet_Remove"); } }
		internal static string UIRolesNodeText { get { return SR.GetString("UIRolesNodeText"); } }
	}
}
