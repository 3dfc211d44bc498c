/*
 * Models a span from Left to Right on a long scale, with extra limit values and rectangles for
 * drawing the span and its two selector handles. Changing Left, Right, Size or Location raises
 * property-change notifications through BindableBase and then the ValueChanged event. Equality,
 * hashing and ordering look only at Left and Right, so ranges sort by start and then by end. The
 * limits, Selected and the rectangles are plain storage with no checks or notifications.
 */
using System;
using System.Drawing;
using System.Runtime.CompilerServices;
using Framework.Helper;
using Framework.Extension;

namespace VideoConverter
{
    public class ClipRange : BindableBase, IEquatable<ClipRange>, IComparable<ClipRange>
    {
        #region Private Fields

        private long _left;
        private long _right;
        private long _maxLeft;
        private long _maxRight;
        private long _minLeft;
        private long _minRight;
        private RectangleF _drawing;
        private bool _selected;
        private RectangleF _selectorLeft;
        private RectangleF _selectorRight;

        #endregion Private Fields

        #region Public Events

        public event EventHandler ValueChanged;

        #endregion Public Events

        #region Public Properties

        public long Left
        {
            get => _left;
            set
            {
                // Assigning the current value raises nothing. No setter checks against MinLeft or
                // MaxLeft, and Left may pass Right, which makes Size read as 0.
                if (Left != value)
                {
                    _left = value;
                    OnPropertyChanged(() => Left);
                    OnPropertyChanged(() => Size);
                    OnValueChanged();
                }
            }
        }

        public long Location
        {
            get => Left;
            set
            {
                if (Location != value)
                {
                    // Size is read before _left changes so the span moves without resizing: Left
                    // 10, Right 30, then Location = 50 gives Right 70. Size is not notified
                    // because it stays the same.
                    long size = Size;
                    _left = value;
                    _right = Left + size;
                    OnPropertyChanged(() => Location);
                    OnPropertyChanged(() => Left);
                    OnPropertyChanged(() => Right);
                    OnValueChanged();
                }
            }
        }

        public long MaxLeft
        {
            get => _maxLeft;
            set => _maxLeft = value;
        }

        public long MaxRight
        {
            get => _maxRight;
            set => _maxRight = value;
        }

        public long MinLeft
        {
            get => _minLeft;
            set => _minLeft = value;
        }

        public long MinRight
        {
            get => _minRight;
            set => _minRight = value;
        }

        public RectangleF RangeBody
        {
            get => _drawing;
            set => _drawing = value;
        }

        public long Right
        {
            get => _right;
            set
            {
                if (Right != value)
                {
                    _right = value;
                    OnPropertyChanged(() => Right);
                    OnPropertyChanged(() => Size);
                    OnValueChanged();
                }
            }
        }

        public bool Selected
        {
            get => _selected;
            set => _selected = value;
        }

        public RectangleF SelectorLeft
        {
            get => _selectorLeft;
            set => _selectorLeft = value;
        }

        public RectangleF SelectorRight
        {
            get => _selectorRight;
            set => _selectorRight = value;
        }

        public long Size
        {
            get
            {
                // Clamps to zero for an inverted range: Left 40 and Right 30 read as Size 0.
                return Right >= Left ? Right - Left : 0;
            }
            set
            {
                if (Size != value)
                {
                    // Only Right moves and Left stays fixed. A negative value puts Right before
                    // Left, after which Size reads 0 rather than the value that was set.
                    _right = Left + value;
                    OnPropertyChanged(() => Size);
                    OnPropertyChanged(() => Right);
                    OnValueChanged();
                }
            }
        }

        #endregion Public Properties

        #region Public Constructors

        public ClipRange()
        {
            GC.SuppressFinalize(this);
        }

        #endregion Public Constructors

        #region Public Methods

        public int CompareTo(ClipRange other)
        {
            // Orders by Left and breaks ties with Right. Math.Sign reduces the long difference to
            // -1, 0 or 1: Left 5 against Left 8 gives -3, which becomes -1.
            long value = this.Left != other.Left
                    ? this.Left - other.Left
                    : this.Right - other.Right;
            return Math.Sign(value);
        }

        public bool Equals(ClipRange other)
        {
            if (ReferenceEquals(null, other)) return false;
            if (ReferenceEquals(this, other)) return true;
            return this.Left == other.Left && this.Right == other.Right;
        }


        public override bool Equals(object obj)
        {
            if (ReferenceEquals(null, obj)) return false;
            if (ReferenceEquals(this, obj)) return true;
            // The exact runtime type must match, so an instance of a derived type never equals a
            // plain ClipRange with the same bounds.
            if (obj.GetType() != this.GetType()) return false;
            return this.Equals((ClipRange)obj);
        }

        public override int GetHashCode()
        {
            // unchecked lets the multiply wrap instead of throwing. The hash uses the same two
            // fields as Equals, so it changes whenever Left or Right changes, including while the
            // object sits in a hashed collection.
            unchecked
            {
                return (this.Left.GetHashCode() * 397)
                        ^ this.Right.GetHashCode();
            }
        }

        public virtual void OnValueChanged()
        {
            // Every bound-changing setter calls this after its property notifications, so handlers
            // see the new Left, Right and Size.
            this.ValueChanged.Raise(this, EventArgs.Empty);
        }

        public static bool operator ==(ClipRange left, ClipRange right)
        {
            // object.Equals treats two nulls as equal and one null as unequal before calling the
            // Equals override.
            return object.Equals(left, right);
        }

        public static bool operator !=(ClipRange left, ClipRange right)
        {
            return !object.Equals(left, right);
        }

        #endregion Public Methods
    }
}
