/*
 * Filters keystrokes in text-box-like controls by a mask kind registered per control, and tidies
 * or clears their text when focus leaves. Callers register each control by Name with
 * AddSupervisedControl, then wire TextBoxKeyPress and TextBoxLeave as event handlers; both look up
 * the sender's Name in the shared Masks collection. TextBoxKeyPress screens single characters and
 * passes numeric masks to ProcessNumber, which judges the whole text the key would produce. Parse
 * stands apart and matches a string against a '?', '#', '@' and literal-character pattern.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Mask_Engine
{
  public class cssME
  {
    public enum eMaskType
    {
      Alphanumeric = 0,
      UnsignedInteger = 1,
      SignedInteger = 2,
      UnsignedDouble = 3,
      SignedDouble = 4
    }

    /// <summary>
    /// Maps a control's Name to its boxed eMaskType, so two controls sharing a Name share one
    /// entry.
    /// </summary>
    private Collection Masks = new Collection();

    /// <summary>
    /// Rejects a key by setting KeyChar to '\0'. It rebuilds the would-be text as the part before
    /// the selection, the key, and the part after it; Mid is 1-based. Example: text "12", caret
    /// after "1", key '5' gives s "1", v "2", t "152", which is numeric, so the key is kept.
    /// </summary>
    private void ProcessNumber(object sender, KeyPressEventArgs e)
    {
      try
      {
        dynamic box = sender;

        string s = Strings.Mid((string)box.Text, 1, (int)box.SelectionStart);

        string v = Strings.Mid((string)box.Text, ((int)box.SelectionStart + (int)box.SelectionLength) + 1, ((int)box.Text.Length - ((int)box.SelectionStart + (int)box.SelectionLength)));

        string t;

        // Backspace only drops the selection here; with no selection t is the current text
        // unchanged.
        if (Strings.Asc(e.KeyChar) == 8)
        {
          t = s + v;
        }
        else
        {
          t = s + e.KeyChar.ToString() + v;
        }

        // Empty text and a lone "-" are allowed so the user can clear the box or start a negative
        // number.
        if (t == "") return;

        if (t == "-") return;

        // Text ending in '-' is refused even when it counts as numeric.
        if (Information.IsNumeric(t) && Strings.Mid(t, t.Length, 1) != "-") return;

        e.KeyChar = '\0';
      }
      catch (Exception ex)
      {
        throw new Exception("Class cssME: Sub ProcessNumber" + "\r\n" + ex.Message);
      }
    }

    public void ClearSupervisedControls()
    {
      try
      {
        Masks.Clear();
      }
      catch (Exception ex)
      {
        throw new Exception("Class cssME: Sub ClearSupervisedControls" + "\r\n" + ex.Message);
      }
    }

    public bool AddSupervisedControl(object Control, eMaskType Mask)
    {
      try
      {
        dynamic target = Control;
        // A name already present is refused, so the first registered mask stays in force.
        if (Masks.Contains((string)target.Name)) return false;
        Masks.Add(Mask, (string)target.Name);
        return true;
      }
      catch (Exception ex)
      {
        throw new Exception("Class cssME: Function AddSupervisedControl" + "\r\n" + ex.Message);
      }
    }

    public void TextBoxKeyPress(object sender, KeyPressEventArgs e)
    {
      try
      {
        dynamic box = sender;
        eMaskType v = (eMaskType)Masks[(string)box.Name];

        switch (v)
        {
          case eMaskType.Alphanumeric:
            // Backspace and the control codes for Ctrl+C, Ctrl+V and Ctrl+Z pass; any other
            // character outside 32–127 is blocked.
            if (!(Strings.Asc(e.KeyChar) == 3 || Strings.Asc(e.KeyChar) == 8 || Strings.Asc(e.KeyChar) == 22 || Strings.Asc(e.KeyChar) == 26))
            {
              if (Strings.Asc(e.KeyChar) < 32 || Strings.Asc(e.KeyChar) > 127)
              {
                e.KeyChar = '\0';
              }
            }
            break;

          case eMaskType.UnsignedInteger:
            // Only digits and backspace pass this first screen; ProcessNumber then checks the
            // resulting text as a whole.
            if (!(Strings.Asc(e.KeyChar) == 8))
            {
              if (Strings.Asc(e.KeyChar) < 48 || Strings.Asc(e.KeyChar) > 57)
              {
                e.KeyChar = '\0';
                return;
              }
            }
            ProcessNumber(sender, e);
            break;

          case eMaskType.SignedInteger:
            if (!(Strings.Asc(e.KeyChar) == 8 || Strings.Asc(e.KeyChar) == 45))
            {
              if (Strings.Asc(e.KeyChar) < 48 || Strings.Asc(e.KeyChar) > 57)
              {
                e.KeyChar = '\0';
                return;
              }
            }
            ProcessNumber(sender, e);
            break;

          case eMaskType.UnsignedDouble:
            // The decimal separator is the second character of 0.1 formatted in the current
            // culture, e.g. '.' from "0.1" or ',' from "0,1".
            if (!(Strings.Asc(e.KeyChar) == 8 || Strings.Asc(e.KeyChar) == Strings.Asc(Strings.Mid(0.1.ToString(), 2, 1))))
            {
              if (Strings.Asc(e.KeyChar) < 48 || Strings.Asc(e.KeyChar) > 57)
              {
                e.KeyChar = '\0';
                return;
              }
            }
            ProcessNumber(sender, e);
            break;

          case eMaskType.SignedDouble:
            if (!(Strings.Asc(e.KeyChar) == 8 || Strings.Asc(e.KeyChar) == Strings.Asc(Strings.Mid(0.1.ToString(), 2, 1)) || Strings.Asc(e.KeyChar) == 45))
            {
              if (Strings.Asc(e.KeyChar) < 48 || Strings.Asc(e.KeyChar) > 57)
              {
                e.KeyChar = '\0';
                return;
              }
            }
            ProcessNumber(sender, e);
            break;
        }
      }
      catch (Exception ex)
      {
        throw new Exception("Class cssME: Sub TextBoxKeyPress" + "\r\n" + ex.Message);
      }
    }

    /// <summary>
    /// Rewrites the text in canonical form, e.g. "007" becomes "7" under UnsignedInteger. Any
    /// failure, such as "-" under SignedInteger or a value beyond the uint range, empties the box
    /// instead of throwing.
    /// </summary>
    public void TextBoxLeave(object sender, EventArgs e)
    {
      dynamic box = sender;
      try
      {
        eMaskType v = (eMaskType)Masks[(string)box.Name];

        switch (v)
        {
          case eMaskType.Alphanumeric:
            break;

          case eMaskType.UnsignedInteger:
            if ((string)box.Text != "")
            {
              box.Text = Conversions.ToUInteger((string)box.Text).ToString();
            }
            break;

          case eMaskType.SignedInteger:
            if ((string)box.Text != "")
            {
              box.Text = Conversions.ToInteger((string)box.Text).ToString();
            }
            break;

          case eMaskType.UnsignedDouble:
            if ((string)box.Text != "")
            {
              box.Text = Conversions.ToDouble((string)box.Text).ToString();
            }
            break;

          case eMaskType.SignedDouble:
            if ((string)box.Text != "")
            {
              box.Text = Conversions.ToDouble((string)box.Text).ToString();
            }
            break;
        }
      }
      catch (Exception)
      {
        // Failure to clear the text is ignored too, so this handler never raises.
        try
        {
          box.Text = "";
        }
        catch (Exception)
        {
        }
      }
    }

    /// <summary>
    /// Returns true when sText fits sFormat character by character. An empty format accepts
    /// anything, and lengths must match. Example: Parse("A1-b", "@#-@") is true.
    /// </summary>
    public bool Parse(string sText, string sFormat)
    {
      try
      {
        if (string.IsNullOrEmpty(sFormat)) return true;
        if (sText.Length != sFormat.Length) return false;

        // Non-ASCII characters become '?' bytes, so they still fail '#' and '@'; '?' tests the
        // character itself.
        byte[] cTestCharAscii = System.Text.Encoding.ASCII.GetBytes(sText);
        byte[] cFormatCharAscii = System.Text.Encoding.ASCII.GetBytes(sFormat);

        for (int iCount = 0; iCount <= cTestCharAscii.Length - 1; iCount++)
        {
          switch (cFormatCharAscii[iCount])
          {
            case 63: //MASK = ?
              // Tested on the original character, so any printable ASCII character from space to
              // '~' passes.
              if (!(sText[iCount] >= 32 && sText[iCount] <= 126))
              {
                return false;
              }
              break;

            case 35: //MASK = #
              // '#' takes only the digits 0–9.
              if (!(cTestCharAscii[iCount] >= 48 && cTestCharAscii[iCount] <= 57))
              {
                return false;
              }
              break;

            case 64: //MASK = @
              // '@' takes only ASCII letters A–Z and a–z.
              if (!((cTestCharAscii[iCount] >= 65 && cTestCharAscii[iCount] <= 90) || (cTestCharAscii[iCount] >= 97 && cTestCharAscii[iCount] <= 122)))
              {
                return false;
              }
              break;

            default:
              // Any other format character must match exactly, case included.
              if (cTestCharAscii[iCount] != cFormatCharAscii[iCount])
              {
                return false;
              }
              break;
          }
        }

        return true;
      }
      catch (Exception ex)
      {
        throw new Exception("Class cssME: Function Parse" + "\r\n" + ex.Message);
      }
    }

  }
}
