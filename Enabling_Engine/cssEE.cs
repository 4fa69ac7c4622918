/*
 * Switches a registered set of controls between browsing and editing for a form bound to a
 * BindingSource. Controls are registered once with an enabling type. View, Add and Edit then reset
 * every control's Enabled flag through SetState, which reads the binding's record count and
 * current item. Each public method rewraps failures with its class and method name.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace Enabling_Engine
{
  public class cssEE
  {
    /// <summary>
    /// How a supervised control follows the form's state.
    /// </summary>
    public enum eEnablingType
    {
      Forbidden = 0,
      Addable = 1,
      Editable = 2,
      Restrained = 3,
      /// <summary>
      /// These aliases share the value 3, so SetState treats them all as Restrained: enabled only
      /// while editing.
      /// </summary>
      OnlyEnabling = Restrained,
      Supervised_SaveCancel = Restrained,
      Supervised_EnableDisable = Restrained,
      Scrollable = 4,
      Supervised_SearchField = 5
    }

    /// <summary>
    /// Keyed by control Name, as cssME keys its masks.
    /// </summary>
    private Collection Controls = new Collection();

    public bool AddSupervisedControl(object Control, eEnablingType Enabling)
    {
      try
      {
        dynamic target = Control;
        // A duplicate Name returns false and keeps the first registration. A control with no Name
        // property makes the dynamic access throw, and that is rewrapped below.
        if (Controls.Contains((string)target.Name)) return false;
        Controls.Add(new object[] { Control, Enabling }, (string)target.Name);
        return true;
      }
      catch (Exception ex)
      {
        throw new Exception("Class cssEE: Function AddSupervisedControl" + "\r\n" + ex.Message);
      }
    }

    public void View(Form Form, BindingSource Binding)
    {
      try
      {
        SetState(false, Binding);
      }
      catch (Exception ex)
      {
        throw new Exception("Class cssEE: Sub View" + "\r\n" + ex.Message);
      }
    }

    public void Add(Form Form, BindingSource Binding)
    {
      try
      {
        SetState(true, Binding);
      }
      catch (Exception ex)
      {
        throw new Exception("Class cssEE: Sub Add" + "\r\n" + ex.Message);
      }
    }

    public void Edit(Form Form, BindingSource Binding)
    {
      try
      {
        // The record is put in edit, so that what the bound fields write can be cancelled.
        if (Binding != null && Binding.Current is System.ComponentModel.IEditableObject) ((System.ComponentModel.IEditableObject)Binding.Current).BeginEdit();
        SetState(true, Binding);
      }
      catch (Exception ex)
      {
        throw new Exception("Class cssEE: Sub Edit" + "\r\n" + ex.Message);
      }
    }

    private void SetState(bool Editing, BindingSource Binding)
    {
      // A null binding counts as having no records and no current item, so Editable and Scrollable
      // controls are disabled.
      bool records = Binding != null && Binding.Count > 0;
      bool current = Binding != null && Binding.Current != null;
      foreach (object[] entry in Controls)
      {
        dynamic control = entry[0];
        switch ((eEnablingType)entry[1])
        {
          case eEnablingType.Addable: control.Enabled = !Editing; break;
          case eEnablingType.Editable: control.Enabled = !Editing && current; break;
          case eEnablingType.Restrained: control.Enabled = Editing; break;
          // For example, browsing with Count 3 enables it, while Count 0 or editing disables it.
          case eEnablingType.Scrollable: control.Enabled = !Editing && records; break;
          case eEnablingType.Supervised_SearchField: control.Enabled = !Editing; break;
          // Forbidden, and any value outside the enum, is always disabled.
          default: control.Enabled = false; break;
        }
      }
    }
  }
}
