// STAND-IN: the control arrays of Microsoft.VisualBasic.Compatibility.VB6 that 003's frmConsumable uses
// (GroupBoxArray, LabelArray, TextBoxArray). Mono has no Microsoft.VisualBasic.Compatibility assembly.
// Only the members the form calls: SetIndex, GetIndex, the indexer, LBound/UBound, ISupportInitialize,
// and the TextBoxArray events Enter, KeyPress and Validating, raised for any control of the array.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    /// <summary>
    /// Keeps each array's controls in a dictionary sorted by index, so LBound and UBound give the
    /// lowest and highest index set, or 0 and -1 when empty; TextBoxArray relays every member's
    /// Enter, KeyPress and Validating to its own events.
    /// </summary>
    public abstract class ControlArrayBase<T> : Component, ISupportInitialize where T : Control
    {
        private readonly SortedDictionary<short, T> controls = new SortedDictionary<short, T>();

        protected ControlArrayBase(IContainer container)
        {
            if (container != null) container.Add(this);
        }

        public T this[short index] { get { return controls[index]; } }

        public void SetIndex(T control, short index)
        {
            controls[index] = control;
            HookEvents(control);
        }

        public short GetIndex(object control)
        {
            return controls.First(p => ReferenceEquals(p.Value, control)).Key;
        }

        public short LBound() { return controls.Count == 0 ? (short)0 : controls.Keys.First(); }
        public short UBound() { return controls.Count == 0 ? (short)-1 : controls.Keys.Last(); }

        protected virtual void HookEvents(T control) { }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class GroupBoxArray : ControlArrayBase<GroupBox>
    {
        public GroupBoxArray(IContainer container) : base(container) { }
    }

    public class LabelArray : ControlArrayBase<Label>
    {
        public LabelArray(IContainer container) : base(container) { }
    }

    public class TextBoxArray : ControlArrayBase<TextBox>
    {
        public TextBoxArray(IContainer container) : base(container) { }

        public event EventHandler Enter;
        public event KeyPressEventHandler KeyPress;
        public event CancelEventHandler Validating;

        protected override void HookEvents(TextBox control)
        {
            control.Enter += (s, e) => { if (Enter != null) Enter(s, e); };
            control.KeyPress += (s, e) => { if (KeyPress != null) KeyPress(s, e); };
            control.Validating += (s, e) => { if (Validating != null) Validating(s, e); };
        }
    }
}
