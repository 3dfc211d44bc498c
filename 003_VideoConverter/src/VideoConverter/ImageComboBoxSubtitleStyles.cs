using Controls.GControl;
using System;
using System.Drawing;
using System.Linq;

namespace VideoConverter
{
    public class ImageComboBoxSubtitleStyles : GComboBox<SubtitleStyleColors>
    {
        #region Declarations

        /// <summary>
        /// default value of subtitle styles combobox is all about subtitle style, this is the value of style, we have 16 style now
        /// </summary>
        private readonly Color[] _color;

        /// <summary>
        /// string format is similar to combobox, so use this for drawing the text
        /// </summary>
        private readonly StringFormat _format;

        /// <summary>
        /// subtitle style is most like subtitle style default value, just change the color not the font, the below items are using for color to draw
        /// </summary>
        private readonly SubtitleStyleColors[][] _originalItems;

        /// <summary>
        /// the color drawn in subtitle, default value is black
        /// </summary>
        private Color _sampleTextColor = Color.Black;
        /// <summary>
        /// the font for subtitle
        /// </summary>
        private Font _sampleTextFont;
        #endregion

        #region Properties

        /// <summary>
        /// the color drawn in subtitle
        /// </summary>
        public Color SampleTextColor
        {
            get { return _sampleTextColor; }
            set { _sampleTextColor = value; }
        }

        /// <summary>
        /// the font for subtitle
        /// </summary>
        public Font SampleTextFont
        {
            // Has no default and stays null until it is assigned.
            get { return _sampleTextFont; }
            set { _sampleTextFont = value; }
        }
        #endregion

        #region Ctor

        /// <summary>
        /// the ctor is to initalize the original subtitle style
        /// </summary>
        public ImageComboBoxSubtitleStyles()
        {
            // Each value is a packed ARGB integer passed to Color.FromArgb. The array length sets
            // the number of items in every row of _originalItems, so adding a color here adds it
            // to all three styles.
            _color = new[]
                {
                    Color.FromArgb(-16777216), Color.FromArgb(-1), Color.FromArgb(-15321072),
                    Color.FromArgb(-16032610), Color.FromArgb(-15564154), Color.FromArgb(-10767558),
                    Color.FromArgb(-6375644), Color.FromArgb(-2442711), Color.FromArgb(-2780382),
                    Color.FromArgb(-3313380), Color.FromArgb(-3654365), Color.FromArgb(-1795420),
                    Color.FromArgb(-7467677), Color.FromArgb(-11986571), Color.FromArgb(-13293958), Color.FromArgb(-15710580)
                };
            // Copies GenericTypographic rather than changing the shared instance, so the settings
            // below stay local to this control.
            _format = new StringFormat(StringFormat.GenericTypographic);
            _format.Alignment = StringAlignment.Center;
            _format.LineAlignment = StringAlignment.Center;
            // With NoWrap, a long sample stays on one centered line and is cut with an ellipsis.
            _format.Trimming = StringTrimming.EllipsisCharacter;
            _format.FormatFlags = StringFormatFlags.NoWrap;
            // Builds three rows of sixteen items, one per color in _color order. Row 0 sets both
            // shadow and border, row 1 sets only the back color, and row 2 sets only the border.
            // Unused slots are Color.Empty, so _originalItems[1][3] has only TextBackColor set.
            _originalItems = Enumerable.Range(0, 3).Select(
                i => _color.Select(color => new SubtitleStyleColors
                                  {
                                      TextShadowColor =  (i == 0) ? color : Color.Empty,
                                      TextBackColor =  (i == 1) ? color : Color.Empty,
                                      TextBorderColor =  (i != 1) ? color : Color.Empty
                                  }).ToArray()).ToArray();
            // The list offers "no style" first, then the three rows in order.
            Items.Add(SubtitleStyleColors.Empty);
            Items.AddRange(_originalItems.SelectMany(row => row).ToArray<object>());
        }
        #endregion
    }
}
