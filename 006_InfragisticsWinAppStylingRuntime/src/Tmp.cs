namespace Infragistics.Win.AppStyling.Runtime {
 public class AppStylistRuntime : System.ComponentModel.Component {
  public AppStylistRuntime(System.ComponentModel.IContainer c) { c.Add(this); }
  public void ShowRuntimeApplicationStylingEditor(System.Windows.Forms.Form f, string s) {}
 }
}
