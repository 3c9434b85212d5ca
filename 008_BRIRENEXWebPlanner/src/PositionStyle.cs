using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Security.Permissions;
using System.Web.UI;

using BRIRENEX.WebPlanner.Design;

namespace BRIRENEX.WebPlanner
{
    /// <summary>
    /// Class to hold all style information for each position (column) within the planner.
    /// </summary>
    [System.Serializable]
    [PersistChildren(false)]
    public class PositionStyle
    {

        #region Private Variables
        /// <summary>
        /// Serializable lets instances be stored with the control state. PersistChildren(false)
        /// keeps these values as tag attributes rather than child controls. These two fields are
        /// the cell indexes that bound the active time zone.
        /// </summary>
        private int _activeEnd = 28;
        private int _activeStart = 4;

        /// <summary>
        /// Color.Empty means no color is set. DefaultValue "Empty" keeps unset colors out of the
        /// page markup.
        /// </summary>
        private Color _colorActive = Color.Empty;
        private Color _colorInactive = Color.Empty;
        private Color _colorNoSelect = Color.Empty;

        /// <summary>
        /// Cell numbers of the first and last selectable cells, both starting at 0.
        /// </summary>
        private int _maxSelection = 0;
        private int _minSelection = 0;
        private string _name = string.Empty;

        // Declare enabled switch
        private bool _enabled = true;
        //declare read-only switch
        private bool _readonly = false;

        /// <summary>
        /// Empty by default, matching DefaultValue(""), so an unset owner is not written to markup.
        /// </summary>
        private string _ownerID = string.Empty;

        #endregion

        #region Methods

		/// <summary>
		/// Initializes a new instance of the <see cref="PositionStyle"/> class.
		/// </summary>
        public PositionStyle()
        {
        }
		#endregion

        #region Properties

		/// <summary>
		/// Gets or sets the active end.
		/// </summary>
		/// <value>The active end.</value>
        [DefaultValue(28), Description("The end cell of the active time zone.")]
        [NotifyParentProperty(true)]
        public int ActiveEnd
        {
            // NotifyParentProperty makes a change here mark the owning property as changed in the
            // designer. The same applies to every property of this class.
            get { return _activeEnd; }
            set { _activeEnd = value; }
        }


		/// <summary>
		/// Gets or sets the active start.
		/// </summary>
		/// <value>The active start.</value>
        [DefaultValue(4), Description("The starting cell of the active time zone.")]
        [NotifyParentProperty(true)]
        public int ActiveStart
        {
            get { return _activeStart; }
            set { _activeStart = value; }
        }


        /// <summary>
        /// Gets or sets the color of the active.
        /// </summary>
        /// <value>The color of the active.</value>
		[
			DefaultValue(typeof(Color), "Empty"), Description("The color of the active time zone."),
			NotifyParentProperty(true)]
		public Color ColorActive
		{
			get { return _colorActive;}
			set {_colorActive = value;}
		}

		/// <summary>
		/// Gets or sets the color of the inactive.
		/// </summary>
		/// <value>The color of the inactive.</value>
		[
			DefaultValue(typeof(Color), "Empty"), Description("The color of the inactive time zone."),
			NotifyParentProperty(true)]
		public Color ColorInactive
		{
			get { return _colorInactive;}
			set {_colorInactive = value;}
		}

		/// <summary>
		/// Gets or sets the color of the no select.
		/// </summary>
		/// <value>The color of the no select.</value>
		[
			DefaultValue(typeof(Color), "Empty"), Description("The color of the non-selectable cells."),
			NotifyParentProperty(true)]
		public Color ColorNoSelect
		{
			get { return _colorNoSelect;}
			set {_colorNoSelect = value;}
		}

		/// <summary>
		/// Gets or sets a value indicating whether this <see cref="PositionStyle"/> is enabled.
		/// </summary>
		/// <value><c>true</c> if enabled; otherwise, <c>false</c>.</value>
		[ Description("Whether the PositionStyle takes effect."),
 		DefaultValue(true),
		NotifyParentProperty(true)]
		public bool Enabled
		{
			get { return _enabled;}
			set {_enabled = value;}
		}


		/// <summary>
		/// Gets or sets the max selection.
		/// </summary>
		/// <value>The max selection.</value>
		[Description("The cell number of the last selectable cell within the position."),
		DefaultValue(0),
		NotifyParentProperty(true)]
		public int MaxSelection
		{
			get { return _maxSelection;}
			set {_maxSelection = value;}
		}

		/// <summary>
		/// Gets or sets the min selection.
		/// </summary>
		/// <value>The min selection.</value>
		[Description("The cell number of the first selectable cell within the position."),
 		DefaultValue(0),
		NotifyParentProperty(true)]
		public int MinSelection
		{
			get { return _minSelection;}
			set {_minSelection = value;}
		}

		/// <summary>
		/// Gets or sets the name.
		/// </summary>
		/// <value>The name.</value>
		[	Description("The name of the PositionStyle."),
 		DefaultValue(""),
		NotifyParentProperty(true)]
		public string Name
		{
			get { return _name;}
			set {_name = value;}
		}

		/// <summary>
		/// Gets or sets a value indicating whether this <see cref="PositionStyle"/> is read-only.
		/// </summary>
		/// <value><c>true</c> if read-only; otherwise, <c>false</c>.</value>
		[Description("Whether the positions associated with this style are read-only."),
		NotifyParentProperty(true),
		DefaultValue(false)]
		public bool ReadOnly
		{
			get {return _readonly;}
			set {_readonly = value;}
		}

		/// <summary>
		/// Gets or sets the owner ID.
		/// </summary>
		/// <value>The owner ID.</value>
		[	Description("The owner ID of the PositionStyle."),
 		DefaultValue(""),
		NotifyParentProperty(true)]
		public string OwnerID
		{
			get { return _ownerID;}
			set {_ownerID = value;}
		}
#endregion
	} // End of class PositionStyle
}
