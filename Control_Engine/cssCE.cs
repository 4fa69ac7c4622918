/*
 * Connects WinForms controls to a mask engine, an enabling engine and data bindings. Each
 * AddSupervised method first registers the control with the engines and, if they accept it,
 * attaches handlers or settings. It then optionally binds the control to a BindingSource, with
 * Format/Parse handlers converting values in both directions. Check boxes keep a per-control
 * conversion array in Conversions, which the binding handlers read back by control name. Every
 * method catches failures and throws a new exception whose message names the class and method,
 * followed by only the original message.
 */
namespace Control_Engine
{
    public class cssCE
    {
        /// <summary>
        /// Maps a check box's Name to {TrueValue, FalseValue, UncheckedValue, ElseValue}.
        /// AddSupervisedCheckBox writes it and GetConversion reads it. Adding a second entry under
        /// an existing name makes the Collection throw.
        /// </summary>
        private Microsoft.VisualBasic.Collection Conversions = new Microsoft.VisualBasic.Collection();

        public Mask_Engine.cssME MaskEngine;
        public Enabling_Engine.cssEE EnablingEngine;

        public cssCE()
        {
            MaskEngine = new Mask_Engine.cssME();
            EnablingEngine = new Enabling_Engine.cssEE();
        }

        /// <summary>
        /// The sender of Format/Parse is the Binding, so the array is found through the bound
        /// control's Name. Controls sharing a Name would share one lookup key.
        /// </summary>
        private object[] GetConversion(object sender)
        {
            return (object[])Conversions[((System.Windows.Forms.Binding)sender).Control.Name];
        }

        private void OnTextBoxKeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            try
            {
                MaskEngine.TextBoxKeyPress(sender, e);
            }
            catch (System.Exception ex)
            {
                throw new System.Exception("Class cssCE: Sub OnTextBoxKeyPress\r\n" + ex.Message);
            }
        }

        private void OnTextBoxLeave(object sender, System.EventArgs e)
        {
            try
            {
                MaskEngine.TextBoxLeave(sender, e);
            }
            catch (System.Exception ex)
            {
                throw new System.Exception("Class cssCE: Sub OnTextBoxLeave\r\n" + ex.Message);
            }
        }

        private void OnTextBoxBindingFormat(object sender, System.Windows.Forms.ConvertEventArgs e)
        {
            try
            {
                // Shows a database null as empty text. A null e.Value makes GetType throw, which
                // surfaces as the wrapped exception.
                if (e.Value.GetType() == typeof(System.DBNull)) e.Value = "";
            }
            catch (System.Exception ex)
            {
                throw new System.Exception("Class cssCE: Sub OnTextBoxBindingFormat\r\n" + ex.Message);
            }
        }

        private void OnTextBoxBindingParse(object sender, System.Windows.Forms.ConvertEventArgs e)
        {
            try
            {
                // Reverses the format step: null or empty text is stored as DBNull. Non-string
                // values pass through unchanged because the as-cast yields null for them.
                if (e.Value == null || e.Value as string == "") e.Value = System.DBNull.Value;
            }
            catch (System.Exception ex)
            {
                throw new System.Exception("Class cssCE: Sub OnTextBoxBindingParse\r\n" + ex.Message);
            }
        }

        private void OnCheckBoxBindingFormat(object sender, System.Windows.Forms.ConvertEventArgs e)
        {
            try
            {
                // Example with conversion {"Y", "N", DBNull, Indeterminate}: "Y" gives Checked,
                // "N" gives Unchecked, DBNull gives Indeterminate, and any other value gives the
                // ElseValue at index 3.
                if (e.Value.Equals(GetConversion(sender)[0]))
                {
                    e.Value = System.Windows.Forms.CheckState.Checked;
                }
                else if (e.Value.Equals(GetConversion(sender)[1]))
                {
                    e.Value = System.Windows.Forms.CheckState.Unchecked;
                }
                else if (e.Value.Equals(GetConversion(sender)[2]))
                {
                    e.Value = System.Windows.Forms.CheckState.Indeterminate;
                }
                else
                {
                    e.Value = GetConversion(sender)[3];
                }
            }
            catch (System.Exception ex)
            {
                throw new System.Exception("Class cssCE: Sub OnCheckBoxBindingFormat\r\n" + ex.Message);
            }
        }

        private void OnCheckBoxBindingParse(object sender, System.Windows.Forms.ConvertEventArgs e)
        {
            try
            {
                // Checked is stored as index 0 and Unchecked as index 1. Anything else, in
                // practice Indeterminate, is stored as index 2, so ElseValue is never written
                // back.
                if (e.Value.Equals(System.Windows.Forms.CheckState.Checked))
                {
                    e.Value = GetConversion(sender)[0];
                }
                else if (e.Value.Equals(System.Windows.Forms.CheckState.Unchecked))
                {
                    e.Value = GetConversion(sender)[1];
                }
                else
                {
                    e.Value = GetConversion(sender)[2];
                }
            }
            catch (System.Exception ex)
            {
                throw new System.Exception("Class cssCE: Sub OnCheckBoxBindingParse\r\n" + ex.Message);
            }
        }

        public void AddSupervisedControl(object Control, Enabling_Engine.cssEE.eEnablingType Enabling)
        {
            try
            {
                EnablingEngine.AddSupervisedControl(Control, Enabling);
            }
            catch (System.Exception ex)
            {
                throw new System.Exception("Class cssCE: Sub AddSupervisedControl\r\n" + ex.Message);
            }
        }

        public void AddSupervisedTextBox(System.Windows.Forms.TextBox Control, System.Windows.Forms.BindingSource Binding, string Member, string MaxLength, Mask_Engine.cssME.eMaskType Mask, Enabling_Engine.cssEE.eEnablingType Enabling)
        {
            try
            {
                // The single & evaluates both calls, so the control is offered to both engines
                // even when the first refuses it. MaxLength and the key handlers are set only when
                // both accept. A non-numeric MaxLength makes int.Parse throw.
                if (MaskEngine.AddSupervisedControl(Control, Mask) & EnablingEngine.AddSupervisedControl(Control, Enabling))
                {
                    Control.MaxLength = int.Parse(MaxLength);
                    Control.KeyPress += OnTextBoxKeyPress;
                    Control.Leave += OnTextBoxLeave;
                }
                // Binding is independent of the engine results and happens only when both a source
                // and a member are supplied.
                if (Binding != null && Member != null)
                {
                    System.Windows.Forms.Binding BindTextBox = new System.Windows.Forms.Binding("Text", Binding, Member);
                    BindTextBox.Format += OnTextBoxBindingFormat;
                    BindTextBox.Parse += OnTextBoxBindingParse;
                    // OnPropertyChanged pushes every text change to the source immediately, not
                    // only on validation.
                    BindTextBox.DataSourceUpdateMode = System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged;
                    // Removes any earlier bindings first, since a second binding on the same
                    // property would be rejected.
                    Control.DataBindings.Clear();
                    Control.DataBindings.Add(BindTextBox);
                    // When the binding is not active, the box is left empty rather than showing
                    // stale text.
                    if (!BindTextBox.IsBinding) Control.Text = null;
                }
            }
            catch (System.Exception ex)
            {
                throw new System.Exception("Class cssCE: Sub AddSupervisedTextBox\r\n" + ex.Message);
            }
        }

        public void AddSupervisedCheckBox(System.Windows.Forms.CheckBox Control, System.Windows.Forms.BindingSource Binding, string Member, object TrueValue, object FalseValue, object UncheckedValue, System.Windows.Forms.CheckState ElseValue, Enabling_Engine.cssEE.eEnablingType Enabling)
        {
            try
            {
                // The conversion entry is stored only when the enabling engine accepts the
                // control. The CheckState Format/Parse handlers depend on that entry existing
                // under the control's Name.
                if (EnablingEngine.AddSupervisedControl(Control, Enabling))
                {
                    Conversions.Add(new object[] { TrueValue, FalseValue, UncheckedValue, ElseValue }, Control.Name);
                }
                if (Binding != null && Member != null)
                {
                    System.Windows.Forms.Binding BindCheckBox = new System.Windows.Forms.Binding("CheckState", Binding, Member);
                    BindCheckBox.Format += OnCheckBoxBindingFormat;
                    BindCheckBox.Parse += OnCheckBoxBindingParse;
                    BindCheckBox.DataSourceUpdateMode = System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged;
                    Control.DataBindings.Clear();
                    Control.DataBindings.Add(BindCheckBox);
                    // An inactive binding leaves the box in the Indeterminate state, matching an
                    // unknown value.
                    if (!BindCheckBox.IsBinding) Control.CheckState = System.Windows.Forms.CheckState.Indeterminate;
                }
            }
            catch (System.Exception ex)
            {
                throw new System.Exception("Class cssCE: Sub AddSupervisedCheckBox\r\n" + ex.Message);
            }
        }

        public void AddSupervisedComboBox(System.Windows.Forms.ComboBox Control, System.Windows.Forms.BindingSource Binding, string Member, Enabling_Engine.cssEE.eEnablingType Enabling)
        {
            try
            {
                // DropDownList restricts input to the list items. The list comes from Binding,
                // showing the Member column.
                if (EnablingEngine.AddSupervisedControl(Control, Enabling))
                {
                    Control.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
                    Control.DataSource = Binding;
                    Control.DisplayMember = Member;
                }
            }
            catch (System.Exception ex)
            {
                throw new System.Exception("Class cssCE: Sub AddSupervisedComboBox\r\n" + ex.Message);
            }
        }

        public void AddDataGridViewBinding(System.Windows.Forms.DataGridView Grid, string ColumnName, int ColumnWidth)
        {
            try
            {
                // The column name serves as the key, the header and the DataPropertyName, so the
                // column binds to the same-named field of the grid's data source.
                Grid.Columns.Add(ColumnName, ColumnName);
                Grid.Columns[ColumnName].DataPropertyName = ColumnName;
                Grid.Columns[ColumnName].Width = ColumnWidth;
            }
            catch (System.Exception ex)
            {
                throw new System.Exception("Class cssCE: Sub AddDataGridViewBinding\r\n" + ex.Message);
            }
        }
    }
}
