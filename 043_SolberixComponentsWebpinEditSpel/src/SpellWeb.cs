/*
 * Renders a spell-check dialog. RenderContents picks a license key, decodes it and hands off to
 * DoRender. DoRender reads the fMessage parameter and either adds one posted word to a user
 * dictionary or checks the posted text. For a check, posted form fields set the CheckerEngine and
 * the instance fields, updateUIText builds the main client script and translates captions, and the
 * text plus each bad word with its suggestions is written as JavaScript arrays. The dialog HTML
 * comes from a fixed table or from Layout fragments, with the child controls rendering themselves.
 * RenderForDesign draws the same controls with placeholder content.
 */
namespace Solberix.Components.Web.pinEdit.Spell
{
	using System;
	using System.Drawing;
	using System.Web;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using System.Web.UI;
	using System.ComponentModel;
	using System.Collections;
	using System.IO;
	using System.Text.RegularExpressions;
	

	[
	ToolboxBitmap( typeof ( System.Drawing.Bitmap ) )
	, TypeConverter( typeof(ExpandableObjectConverter) )
	, DesignerAttribute(typeof(RapidSpellWebDesigner)),
	ParseChildren(true), PersistChildren(false)
	]
	public class SpellWeb : WebControl, INamingContainer
	{
		/// <summary>
		/// Created in the constructor rather than here. The client script built in updateUIText
		/// reads it as document.forms[0].word, so its name must stay 'word'.
		/// </summary>
		private RSText _changeToBox;
		/// <summary>
		/// Text to check, taken from the posted 'textToCheck' field; it becomes the literal string
		/// "NULL" when that field is absent.
		/// </summary>
		private string text;
		/// <summary>
		/// This flag and the next record whether the posted text held carriage returns or line
		/// feeds. Both go to JSProv.getMainBodyJS, and for Safari they are forced to
		/// carriage-return only.
		/// </summary>
		private bool useBackSlashR;
		private bool useBackSlashN;
        private bool hideUserDictionaryErrors = false;
		private int scriptFilterLevel = 15;
        
        /// <summary>
        /// Read only in the add-word branch of DoRender, where true suppresses the alert script
        /// written when the dictionary write throws.
        /// </summary>
        [PersistenceMode( PersistenceMode.Attribute ), Category("Behavior"),DescriptionAttribute("When errors occur with the user dictionary, they are reported to the user if this==false."),DesignerSerializationVisibility( DesignerSerializationVisibility.Content ), NotifyParentProperty( true ), Browsable( true )]
		public bool HideUserDictionaryErrors
		{
			get { return hideUserDictionaryErrors; }
			set { hideUserDictionaryErrors = value; }
		}


        /// <summary>
        /// The setter takes any int with no range check; the value goes unchanged to
        /// JSProv.getMainBodyJS.
        /// </summary>
        [DesignerSerializationVisibility( DesignerSerializationVisibility.Content ), PersistenceMode( PersistenceMode.Attribute ), Category("Behavior"),DescriptionAttribute("Script filter level; 0=none 15=all. Whether to filter scripting elements from the preview pane and at what level."), NotifyParentProperty( false ), Browsable( true )]
        public int ScriptFilterLevel
        {
            get { return scriptFilterLevel; }
            set { scriptFilterLevel = value; }
        }

        /// <summary>
        /// RenderContents overwrites this from the appSettings entry when that entry exists. A
        /// posted LicenseKey field is used only while the key is still empty.
        /// </summary>
        [NotifyParentProperty( true ),Category("License"),DescriptionAttribute("The license key."),DesignerSerializationVisibility( DesignerSerializationVisibility.Content ), PersistenceMode( PersistenceMode.Attribute )]
        public string LicenseKey
        {
            get { return licenseKey; }
            set { licenseKey = value; }
        }

        /// <summary>
        /// Translated with CultureText.Get for the GUI language before it becomes script. It is
        /// replaced by an empty string when ShowFinishedMessage is posted as anything but true.
        /// </summary>
        private string _finishedText = "The Spelling Check Is Complete.";
        
        [DesignerSerializationVisibility( DesignerSerializationVisibility.Content ),DescriptionAttribute("The text displayed when the spell check finishes."), NotifyParentProperty( true ), Category( "Appearance-Text" ), PersistenceMode( PersistenceMode.Attribute )]
		public string FinishedText
		{
			get { return _finishedText; }
			set { _finishedText = value; }
		}

        /// <summary>
        /// Only the getter is overridden, so reads on this control give false whatever value is
        /// assigned.
        /// </summary>
        public override bool EnableViewState
		{
			get { return false; }
		}

        /// <summary>
        /// Handled like _finishedText: translated, then blanked when ShowNoErrorsMessage is posted
        /// false.
        /// </summary>
        private string _noErrorsText = "No Spelling Errors In Text.";
        
        [Category( "Appearance-Text" ), PersistenceMode( PersistenceMode.Attribute ), DescriptionAttribute("The text displayed when the spell check finishes with no spelling errors."), NotifyParentProperty( true ), DesignerSerializationVisibility( DesignerSerializationVisibility.Content )]
		public string NoErrorsText
		{
			get { return _noErrorsText; }
			set { _noErrorsText = value; }
		}

        /// <summary>
        /// When set and IsValid, this object beats a posted dictionary file. In the add branch the
        /// posted file name is cleared. In the check branch it is applied after the file, so it
        /// replaces it.
        /// </summary>
        private UserDictionary userDictionary = null;
        private ICheckerEngine rapidSpellChecker = null;
                
        /// <summary>
        /// Creates a RapidSpellChecker from lk on the first read if none was assigned. Later reads
        /// return the same engine, so each setting DoRender applies stays on it for the rest of the
        /// render.
        /// </summary>
        public ICheckerEngine CheckerEngine
		{
			get
			{
				if ( rapidSpellChecker == null )
				{
					rapidSpellChecker = new RapidSpellChecker( lk );
				}

				return rapidSpellChecker;
			}
			set
			{
				rapidSpellChecker = value;
			}
		}

        public UserDictionary UserDictionary
        {
            get{ return userDictionary; }
            set{ userDictionary = value; }
        }

        private K k = new K();        
        /// <summary>
        /// Passed to the RapidSpellChecker constructor when CheckerEngine creates the engine.
        /// </summary>
        private string lk = "qq98________";
        /// <summary>
        /// One-item list that updateUIText rebuilds with the translated 'Remove duplicate word'
        /// text. DoRender uses it as the whole suggestion list for each bad word whose Reason is
        /// REASON_DUPLICATE.
        /// </summary>
        private ArrayList removeDuplicateWordSuggestion = new ArrayList( 1 );
        
        [PersistenceMode( PersistenceMode.InnerProperty ), Category( "Appearance" ), DescriptionAttribute( " The text box where the 'change to' word is displayed. " ), DesignerSerializationVisibility( DesignerSerializationVisibility.Content )]
		public RSText ChangeToBox
		{
			get { return _changeToBox; }
		} 

        /// <summary>
        /// Each button is built with the string "button". The constructor then gives it a caption,
        /// font, width, fixed name and ID, and an onclick call to a named client function.
        /// </summary>
        private RSButton _ignoreAllButton = new RSButton( "button" );
		
        
        [Category( "Appearance" ), DescriptionAttribute( " The 'ignore all' button.  " ), DesignerSerializationVisibility( DesignerSerializationVisibility.Content ), PersistenceMode( PersistenceMode.InnerProperty ), NotifyParentProperty( true )]
		public RSButton IgnoreAllButton
		{
			get { return _ignoreAllButton; }
		} 

        private RSButton _ignoreButton = new RSButton( "button" );
		
        
        [DesignerSerializationVisibility( DesignerSerializationVisibility.Content ), PersistenceMode( PersistenceMode.InnerProperty ), Category( "Appearance" ), DescriptionAttribute( " The 'ignore' word button.  " ), NotifyParentProperty( true ), RefreshProperties( RefreshProperties.All )]
		public RSButton IgnoreButton
		{
			get { return _ignoreButton; }
		} 

        private RSButton _changeButton = new RSButton( "button" );
		
        
        [PersistenceMode( PersistenceMode.InnerProperty ), Category( "Appearance" ), DescriptionAttribute( " The 'change' word button.  " ), NotifyParentProperty( true ), DesignerSerializationVisibility( DesignerSerializationVisibility.Content )]
		public RSButton ChangeButton
		{
			get { return _changeButton; }
		} 

        private RSButton _changeAllButton = new RSButton( "button" );
		
        
        [PersistenceMode( PersistenceMode.InnerProperty ), Category( "Appearance" ), DescriptionAttribute( " The 'change all' button.  " ), NotifyParentProperty( true ), DesignerSerializationVisibility( DesignerSerializationVisibility.Content )]
		public RSButton ChangeAllButton
		{
			get { return _changeAllButton; }
		} 

        private RSButton _finishButton = new RSButton( "button" );
		
        
        [PersistenceMode( PersistenceMode.InnerProperty ), Category( "Appearance" ), DescriptionAttribute( " The 'finish' button.  " ), NotifyParentProperty( true ), DesignerSerializationVisibility( DesignerSerializationVisibility.Content )]
		public RSButton FinishButton
		{
			get { return _finishButton; }
		} 

        private RSButton _addButton = new RSButton( "button" );
		
        
        [PersistenceMode( PersistenceMode.InnerProperty ), Category( "Appearance" ), DescriptionAttribute( " The 'add' word button.  " ), NotifyParentProperty( true ), DesignerSerializationVisibility( DesignerSerializationVisibility.Content )]
		public RSButton AddButton
		{
			get { return _addButton; }
		} 
        
        /// <summary>
        /// Both labels get their captions in the constructor; updateUIText replaces each caption
        /// with its translation.
        /// </summary>
        private RSLabel _changeToLabel = new RSLabel(  );
		
        
        [PersistenceMode( PersistenceMode.InnerProperty ), Category( "Appearance" ), DescriptionAttribute( " Change to text box label.  " ), NotifyParentProperty( true ), DesignerSerializationVisibility( DesignerSerializationVisibility.Content )]
		public RSLabel ChangeToLabel
		{
			get { return _changeToLabel; }
		} 
        
        private RSLabel _suggestionsLabel = new RSLabel(  );
		
        
        [PersistenceMode( PersistenceMode.InnerProperty ), Category( "Appearance" ), DescriptionAttribute( " Suggestions box label.  " ), NotifyParentProperty( true ), DesignerSerializationVisibility( DesignerSerializationVisibility.Content )]
		public RSLabel SuggestionsLabel
		{
			get { return _suggestionsLabel; }
		} 
        
        /// <summary>
        /// Named 'suggestions' in the constructor. Each updateUIText call appends a translated 'No
        /// Suggestions.' item.
        /// </summary>
        private RSSelect _suggestionsBox = new RSSelect(  );
		
        
        [PersistenceMode( PersistenceMode.InnerProperty ), Category( "Appearance" ), DescriptionAttribute( " Suggestions list box where suggestions are shown to the user.  " ), NotifyParentProperty( true ), DesignerSerializationVisibility( DesignerSerializationVisibility.Content )]
		public RSSelect SuggestionsBox
		{
			get { return _suggestionsBox; }
		} 

        /// <summary>
        /// Null here and replaced by a new PreviewPaneStyle in the constructor. Its Width and
        /// Height size the preview iframe, and its attributes are written inside a script block.
        /// </summary>
        private PreviewPaneStyle _previewPaneStyle = null;
		
        [NotifyParentProperty( true ), PersistenceMode( PersistenceMode.InnerProperty ), Category( "Appearance" ), DescriptionAttribute( "The 'preview pane' style, this defines the style of the inner frame that shows the document preview during spell checking. This is an extension of the Style class." ), DesignerSerializationVisibility( DesignerSerializationVisibility.Content )]
		public PreviewPaneStyle PreviewPaneStyle
		{
			get { return _previewPaneStyle; }
		}

        /// <summary>
        /// Set by updateUIText, then extended in DoRender with the finish function before being
        /// written in one script element.
        /// </summary>
        private string javascript = "";
		/// <summary>
		/// When non-null, DoRender writes a script that sets document.domain to this value; null
		/// writes nothing.
		/// </summary>
		private string _documentDomain = null;
		
        private Layout _layout = new Layout();
		
        [DesignerSerializationVisibility( DesignerSerializationVisibility.Content ), NotifyParentProperty( true ), PersistenceMode( PersistenceMode.InnerProperty ), Category( "Layout" ), DescriptionAttribute( "The Html layout template used to layout this control. Typically the Layout.Html property is used  " ), TypeConverter( typeof(ExpandableObjectConverter) ), Browsable( true )]
		public Layout Layout
		{
			get { return _layout; }
			set { _layout = value;}
		} 
        
		/// <summary>
		/// Falls back to 'separate' when not posted. Only 'separate' puts callBack into the action
		/// of the form this control writes.
		/// </summary>
		private string mode = null;
		private string callBack = null;
		/// <summary>
		/// Not changed by anything here; it is passed as false to the main-body and global-function
		/// script builders.
		/// </summary>
		private bool subDomainOperation = false;
		private string userDictionaryFile = null;
		/// <summary>
		/// Overwritten from the posted SuggestionsMethod. Only the exact text PHONETIC_SUGGESTIONS
		/// selects phonetic suggestions; null or anything else selects hashing.
		/// </summary>
		private string suggestionsMethod = "HASHING_SUGGESTIONS";
		private string dictFile = null;
		private bool includeUserDictionaryInSuggestions = false;
		/// <summary>
		/// Becomes the sixth character of the decoded license code, or 'P' when checkLicense fails.
		/// While it is 'S', DoRender turns off user-dictionary suggestions whatever was posted.
		/// </summary>
		private string version = "S";
		private bool ignoreCapitalizedWords = false;
		private bool ignoreWordsWithDigits = false;
		private bool ignoreXML = false;
		private bool lookIntoHyphenatedText = true;
		/// <summary>
		/// Filled from the posted ConsiderationRange. Only values above 1 are passed to the engine.
		/// </summary>
		private int considerationRange = -1;//-1 all
		private bool separateHyphenWords = false;
		private string finishedListener = "";
		/// <summary>
		/// Passed to the generated finish function together with openerWindow and the pop-up and
		/// close flags.
		/// </summary>
		private string interfaceObject = "notSpecified";
		private bool showFinishedMessage = true;
		private bool showNoErrorsMessage = true;
		private bool checkCompoundWords = false;
		private bool suggestSplitWords = true;
		private string correctionNotifyListener = null;
		private bool finishClosesWindow = true;
		/// <summary>
		/// Posted under the name CreatePopUpWindow; passed to JSProv.getFinishFunctionJS.
		/// </summary>
		private bool createdPopUpWindow = true;
		private bool modal = false;
		private bool informFinishListenerOfState= false;
		private bool warnDuplicates = true;
		private string rswlClientID = "";
		private bool postBackOnFinish = false;
		private bool allowMixedCase = false;
		private bool sslFriendly = true;
		/// <summary>
		/// Used as the src of every iframe the dialog writes. A posted SSLFriendlyPage replaces it
		/// only if it is non-empty and passes isSafePageUrl.
		/// </summary>
		private string sslFriendlyPage = "blank.html";
        
        [DescriptionAttribute("Whether to run in SSL friendly mode.  Requires a file called 'blank.html' in the same folder as the RapidSpell checker page  "), DesignerSerializationVisibility( DesignerSerializationVisibility.Content ), PersistenceMode( PersistenceMode.Attribute ), Browsable( true ), NotifyParentProperty( true ), Category( "Behavior" )]
		public bool SSLFriendly
		{
			get { return sslFriendly; }
			set { sslFriendly = value;}
		} 
				
		/// <summary>
		/// guiLanguage picks the caption and message translations. languageParser is handed to the
		/// engine as its LanguageParser.
		/// </summary>
		private LanguageType guiLanguage = LanguageType.ENGLISH;
		private LanguageType languageParser = LanguageType.ENGLISH;

		/// <summary>
		/// Script prefix for the window that receives callbacks; it becomes 'parent.o' when Modal
		/// is posted true. updateUIText places it in front of the correction-notify call.
		/// </summary>
		String openerWindow = "window.opener";
        
		/// <summary>
		/// Sets default captions, fonts and sizes, then gives each child a fixed name, ID and
		/// client event handler. The names matter because the generated script refers to fields
		/// such as document.forms[0].word.
		/// </summary>
		public SpellWeb() 
		{ 
			_changeToLabel.Text = "Change To:";
			_suggestionsLabel.Text = "Suggestions:";

			_addButton.Value = "Add";
			_ignoreButton.Value = "Ignore";
			_ignoreAllButton.Value = "Ignore All";
			_changeButton.Value  = "Change";
    		_changeAllButton.Value  = "Change All";
    		_finishButton.Value  = "Finish";
    		
    		_previewPaneStyle = new PreviewPaneStyle();
    		_changeToBox = new RSText();
    		_changeToBox.Size  = 16;
			_changeToBox.Font.Names = new String[]{"sans-serif, arial, helvetica"};
	 		_changeToBox.Font.Size = new FontUnit( new Unit( 10 , UnitType.Point ) );
	 		_changeToBox.Width = new Unit( 200 , UnitType.Pixel );
	 		_suggestionsBox.Font.Names = new String[]{"sans-serif, arial, helvetica"};
	 		_suggestionsBox.Font.Size = new FontUnit( new Unit( 10 , UnitType.Point ) );
	 		_suggestionsBox.Width = new Unit( 200 , UnitType.Pixel ); 
    	    
    	    _ignoreButton.Font.Names = new String[]{"sans-serif, arial, helvetica"};
	 		_ignoreButton.Font.Size = new FontUnit( new Unit( 9 , UnitType.Point ) );
	 		_ignoreButton.Width = new Unit( 100 , UnitType.Pixel );
	 		
	 		// The other five buttons copy the ignore button's font names and size. Each width is
	 		// rebuilt as a new Unit from the ignore button's value and type.
	 		_ignoreAllButton.Font.Names =  _ignoreButton.Font.Names;
			_ignoreAllButton.Font.Size = _ignoreButton.Font.Size;
			_ignoreAllButton.Width = new Unit( _ignoreButton.Width.Value , _ignoreButton.Width.Type );
			_changeButton.Font.Names =  _ignoreButton.Font.Names;
			_changeButton.Font.Size = _ignoreButton.Font.Size;
			_changeButton.Width = new Unit( _ignoreButton.Width.Value , _ignoreButton.Width.Type );
			_changeAllButton.Font.Names =  _ignoreButton.Font.Names;
			_changeAllButton.Font.Size = _ignoreButton.Font.Size;
			_changeAllButton.Width = new Unit( _ignoreButton.Width.Value , _ignoreButton.Width.Type );
			_finishButton.Font.Names =  _ignoreButton.Font.Names;
			_finishButton.Font.Size = _ignoreButton.Font.Size;
			_finishButton.Width = new Unit( _ignoreButton.Width.Value , _ignoreButton.Width.Type );
			_addButton.Font.Names =  _ignoreButton.Font.Names;
			_addButton.Font.Size = _ignoreButton.Font.Size;
			_addButton.Width = new Unit( _ignoreButton.Width.Value , _ignoreButton.Width.Type );
			
			_changeToBox.Name = "word";
			_changeToBox.ID = "word";
			_suggestionsBox.Name = "suggestions";
			_suggestionsBox.ID = "suggestions";
			_suggestionsBox.Size = 6;
			_suggestionsBox.Multiple = false;
			// Choosing an entry calls changeSuggestions(); a double click acts like the Change
			// button.
			_suggestionsBox.Attributes.Add( "onChange" , "changeSuggestions()" );
			_suggestionsBox.Attributes.Add( "onDblClick" , "change()" );
			_changeToLabel.Font.Name = "sans-serif, Arial, Helvetica";
			_changeToLabel.Font.Size = new FontUnit( new Unit( 10 , UnitType.Point ) );
			_suggestionsLabel.Font.Name = "sans-serif, Arial, Helvetica";
			_suggestionsLabel.Font.Size = new FontUnit( new Unit( 10 , UnitType.Point ) );
			_addButton.Attributes.Add( "onclick" , "addCurrent()" );
			_addButton.Name = "addButton";
			_addButton.ID = "addButton";
			_ignoreButton.Attributes.Add( "onclick" , "ignoreCurrent()" );
			_ignoreButton.Name = "ignoreButton";
			_ignoreButton.ID = "ignoreButton";
			_ignoreAllButton.Attributes.Add( "onclick" , "ignoreAll()" );
			_ignoreAllButton.Name = "ignoreAllButton";
			_ignoreAllButton.ID = "ignoreAllButton";
			_changeButton.Attributes.Add( "onclick" , "change()" );
			_changeButton.Name = "changeButton";
			_changeButton.ID = "changeButton";
			_changeAllButton.Attributes.Add( "onclick" , "changeAll()" );
			_changeAllButton.Name = "changeAllButton";
			_changeAllButton.ID = "changeAllButton";
			// The finish button is named and identified as 'cancelButton', not 'finishButton'; its
			// click calls finish(true).
			_finishButton.Attributes.Add( "onclick" , "finish(true)" );
			_finishButton.Name = "cancelButton";
			_finishButton.ID = "cancelButton";
    		
    		// These dimensions are also written as the width and height of the outer tables in
    		// both render methods.
    		this.Width = new Unit( 330 , UnitType.Pixel );
    		this.Height = new Unit( 170 , UnitType.Pixel );
		}

        /// <summary>
        /// Each call translates the captions already present in place and appends another 'No
        /// Suggestions.' item to the suggestions box. It then rebuilds javascript from the current
        /// guiLanguage, message flags, line-ending flags, listener and openerWindow, so those must
        /// be set before it runs. DoRender calls it once in the check branch, and in the add branch
        /// only when GuiLanguage is given.
        /// </summary>
        private void updateUIText()
		{
            String openerOfOpener = "";
							
			// Only a dotted chain of JavaScript identifiers such as app.onFix is accepted; any
			// other value leaves openerOfOpener empty. The built call passes the current bad
			// word's start, its text cut from text with substring(start, end), and the 'change to'
			// box value.
			if( correctionNotifyListener != null && Regex.IsMatch( correctionNotifyListener , @"^[A-Za-z_$][\w$]*(\.[A-Za-z_$][\w$]*)*$" ) )
				openerOfOpener = openerWindow + "." + correctionNotifyListener + "(badWords[index].start, text.substring(badWords[index].start,badWords[index].end), document.forms[0].word.value);";		
		
			String doneText = JSProv.getFinishedMessageJS( CultureText.Get( this._finishedText , guiLanguage ) );
			String noErrText = JSProv.getNoErrorsMessageJS( CultureText.Get( this._noErrorsText , guiLanguage ) );

			
			// Clearing first keeps the list at exactly one entry across calls.
			removeDuplicateWordSuggestion.Clear();
			removeDuplicateWordSuggestion.Add( CultureText.Get( "Remove duplicate word" , guiLanguage ) );

			
			// When a message is turned off, an empty string is passed in place of its script.
			if( !showFinishedMessage )
				doneText = "";

			if( !showNoErrorsMessage )
				noErrText = "";

			javascript = JSProv.getMainBodyJS( CultureText.Get( "No Suggestions." , guiLanguage ) , useBackSlashR,useBackSlashN,ScriptFilterLevel,
												CultureText.Get( "Remove duplicate word" , guiLanguage ) , doneText , noErrText , openerOfOpener , 
												CultureText.Get( "Adding..." , guiLanguage ) , guiLanguage, subDomainOperation );
			
			// Adds the placeholder item shown before the client script fills in real suggestions.
			_suggestionsBox.Items.Add( CultureText.Get( "No Suggestions." , guiLanguage) );
			_changeToLabel.Text = CultureText.Get( _changeToLabel.Text , guiLanguage );
			_suggestionsLabel.Text = CultureText.Get( _suggestionsLabel.Text , guiLanguage );
			_addButton.Value = CultureText.Get( _addButton.Value , guiLanguage );
			_ignoreButton.Value = CultureText.Get( _ignoreButton.Value , guiLanguage );
			_ignoreAllButton.Value = CultureText.Get( _ignoreAllButton.Value , guiLanguage );
			_changeButton.Value = CultureText.Get( _changeButton.Value , guiLanguage );
    		_changeAllButton.Value = CultureText.Get( _changeAllButton.Value , guiLanguage );
    		_finishButton.Value = CultureText.Get( _finishButton.Value , guiLanguage );
		
		}

		/// <summary>
		/// HTML-attribute-encodes t and also turns any single quote into &amp;#39;. The form action
		/// and iframe src are written inside single-quoted attributes, and this keeps a quote from
		/// ending them. Example: a'b becomes a&amp;#39;b.
		/// </summary>
		private static string attrText( string t )
		{
			return HttpUtility.HtmlAttributeEncode( t ).Replace( "'" , "&#39;" );
		}

		/// <summary>
		/// Accepts a value with no colon, such as blank.html, or one that starts with http: or
		/// https: in any case. javascript:x is rejected, and so is any other value holding a colon
		/// that does not start with one of those schemes, such as a?x=1:2.
		/// </summary>
		private static bool isSafePageUrl( string u )
		{
			return u.IndexOf( ':' ) < 0
				|| u.StartsWith( "http:" , StringComparison.OrdinalIgnoreCase )
				|| u.StartsWith( "https:" , StringComparison.OrdinalIgnoreCase );
		}

		// A posted dictionary file, kept inside the application's folder (relative names resolve there).
		private string inApplicationFolder( string file )
		{
			// The application path gets exactly one trailing separator, and file is then resolved
			// against it. A name like dict\en.dict stays inside. A name with .. or an absolute
			// path that resolves elsewhere fails the prefix test and raises HTTP 403. The trailing
			// separator stops a sibling folder whose name merely begins with the application
			// folder's name from passing.
			string folder = Path.GetFullPath( Page.Request.PhysicalApplicationPath ).TrimEnd( Path.DirectorySeparatorChar ) + Path.DirectorySeparatorChar;
			string full = Path.GetFullPath( Path.Combine( folder , file ) );
			if( !full.StartsWith( folder , StringComparison.OrdinalIgnoreCase ) )
				throw new HttpException( 403 , "The dictionary " + file + " is outside the application folder." );
			return full;
		}

		/// <summary>
		/// Turns real CR and LF characters into the two-character escapes \r and \n so the text
		/// fits in one JavaScript string literal. It runs after escText, so these new backslashes
		/// are not doubled.
		/// </summary>
		private string lineEnd( string t )
		{
			t = t.Replace( "\r" , "\\r" );
			return t.Replace( "\n" , "\\n" );
		}

		/// <summary>
		/// Prepares text for a double-quoted JavaScript literal inside an HTML script element: it
		/// doubles backslashes, escapes double quotes, then splits script tags.
		/// </summary>
		private string escText( string t )
		{
			// Starting at -2 makes the first search begin at 0. After a backslash is inserted at
			// i, the original character moves to i+1, so the next search starts at i+2 and skips
			// both. Example: a\b becomes a\\b.
			int i = -2;
			while( (i = t.IndexOf( "\\" , i + 2 ) ) > -1 )
				t = t.Substring( 0 , i ) + "\\" + t.Substring( i );

			// Same stepping for double quotes. Example: say "hi" becomes say \"hi\". This must run
			// after the backslash pass, or the new backslashes would be doubled too.
			i = -2;
			while( ( i = t.IndexOf( "\"" , i + 2 ) ) > -1 )
				t = t.Substring( 0 , i ) + "\\" + t.Substring( i );


			// Case-insensitive search. Each '<script' becomes <scr"+"ipt, which JavaScript string
			// concatenation rebuilds at run time, so the HTML parser never sees the tag text. The
			// inserted quotes are not escaped again because the quote pass has already run. The
			// replacement no longer contains '<script', so the loop moves forward.
			i = 0;
			while( ( i = t.ToLower().IndexOf( "<script" ,  i  ) ) > -1 )
			{
				t = t.Substring( 0 ,i ) + "<scr\"+\"ipt" + t.Substring( i + 7 );
			}
			
			i = 0;
			// Same split for closing tags; 8 is the length of '</script', which is replaced whole.
			while( ( i = t.ToLower().IndexOf( "</script" , i ) ) > -1 )
			{
				t = t.Substring( 0 , i ) + "</scr\"+\"ipt" + t.Substring( i + 8 );		
			}
			
			return t;
		}
		
	  
        private String licenseKey = "";
        private String licenseCode = "";

		/// <summary>
		/// Reads the key as pairs of hex digits, XORs each value with 15 and appends that
		/// character; an odd trailing digit is ignored by the loop bound. A bad hex pair throws and
		/// clears licenseCode. So does a decoded code shorter than six characters, and in both
		/// cases version keeps its earlier value.
		/// </summary>
		private void decodeLicense()
		{
			if( licenseKey.Trim().Length == 0 )
				return;	

			try
			{
				String s = "";
				for( int i = 0 ; i < licenseKey.Length - 1 ; i+=2 )
				{
					int c = Convert.ToInt32( licenseKey.Substring( i , 2 ) , 16 );	
					s = s + Convert.ToChar( c ^ 15 );
				}
				
				licenseCode = s;
				version = licenseCode.Substring( 5,1 );
			}catch
			{
				licenseCode = "";
			}
		}

		/// <summary>
		/// True only when the decoded code begins with the five characters compared here. An empty
		/// code, or one shorter than five characters, returns false.
		/// </summary>
		private Boolean checkLicense()
		{
			if( licenseCode.Trim().Length == 0 )
				return false;

			try
			{
				if( !licenseCode.Substring( 0 , 5 ).Equals( "EDITS" ) ) return false;
			}catch
			{
				return false;
			}

			return true;
		}
		
		
		/// <summary>
		/// The appSettings entry overrides the property, and a posted LicenseKey is used only when
		/// the key is still empty. Decoding has to happen before DoRender, because DoRender reads
		/// licenseCode and version.
		/// </summary>
		protected override void RenderContents(HtmlTextWriter output) 
		{
		    String temp = System.Configuration.ConfigurationSettings.AppSettings["pinEditSpell-LicenseKey"];
            if ( temp != null )
		    {
		        this.licenseKey = temp;
		    }

		    if( licenseKey.Equals( "" ) && Page.Request.Form.Get( "LicenseKey" ) != null && !Page.Request.Form.Get( "LicenseKey" ).Equals( "" ) )
                licenseKey = Page.Request.Form.Get( "LicenseKey" );

			decodeLicense();
			DoRender( output );
		}


		/// <summary>
		/// Branches on the fMessage parameter. 'addWord' adds one word to a user dictionary and
		/// writes a small reply script; anything else checks the posted text and writes the whole
		/// dialog.
		/// </summary>
		private void DoRender( HtmlTextWriter output )
		{

			if( !checkLicense() )
				version = "P";
					
			// The posted flag is applied first, and then version 'S' forces it back to false.
			// Swapping these two steps would let a posted value win.
			if( Page.Request.Form.Get( "IncludeUserDictionaryInSuggestions" ) != null )
				includeUserDictionaryInSuggestions =  Page.Request.Form.Get( "IncludeUserDictionaryInSuggestions" ).ToLower().Equals( "true" );
			CheckerEngine.SetIncludeUserDictionaryInSuggestions( includeUserDictionaryInSuggestions );

			if( version.Equals( "S" ) )
				CheckerEngine.SetIncludeUserDictionaryInSuggestions( false );
				
			// Params covers both query string and form values, so fMessage and the add-word fields
			// may come from either.
			if( Page.Request.Params[ "fMessage" ] != null && Page.Request.Params[ "fMessage" ].Equals( "addWord") )
			{
				try
				{
					// Enum.Parse is case-sensitive and throws on an unknown name. Here the catch
					// below reports that as a dictionary error.
					if( Page.Request.Params[ "GuiLanguage"] != null && !Page.Request.Params[ "GuiLanguage" ].Equals( "" ) )
					{	
						guiLanguage = (LanguageType) Enum.Parse( LanguageType.ENGLISH.GetType() , Page.Request.Params["GuiLanguage"] );
						updateUIText();
					}
				
					userDictionaryFile = Page.Request.Params["UserDictionaryFile"];
					if( userDictionaryFile == null )
						userDictionaryFile = "";
					
					// A valid UserDictionary object takes the word, and the file name is cleared
					// so the file branch below is skipped.
					if( userDictionary != null && userDictionary.IsValid() )
					{
						CheckerEngine.SetUserDictionary(userDictionary);
						CheckerEngine.AddWord( Page.Request.Params[ "word" ] );	
						userDictionaryFile = "";
					}
				
					// A name that resolves outside the application folder makes
					// inApplicationFolder throw, and the catch below turns that into the alert.
					if( !userDictionaryFile.Equals( "" ) )
				    {
				        CheckerEngine.SetUserDictionary( inApplicationFolder( userDictionaryFile ) );
			    	    CheckerEngine.AddWord( Page.Request.Params[ "word" ] );    
			    	}
				
					// Replies with the add button's caption, translated only if GuiLanguage was
					// given.
					output.Write( JSProv.getAddButtonInformJS( _addButton.Value ) );
				}catch( Exception exce )
				{
				    // Inside the message, double quotes become single quotes and backslashes are
				    // doubled so it survives inside the JavaScript string literal.
				    if( !HideUserDictionaryErrors )
                	    output.Write( "<script>" +
                					  "function inform(){" +
                					  "alert(\"An error occured writing to the user dictionary:\\r\\n" + exce.Message.Replace( '\"' , '\'' ).Replace( "\\" , "\\\\" ) + "\");}" +
                					  "window.onload=inform;" + 
                					  "</script>" );
				}

			}
			else
			{
			
				text = Page.Request.Form.Get( "textToCheck" );
				if( text == null )
					text = "NULL";
					
				useBackSlashR = (text.IndexOf( '\r' ) > -1 );
				useBackSlashN = (text.IndexOf( '\n' ) > -1 );
				
				// For a Safari user agent, line feeds are removed and carriage returns alone mark
				// line ends, so the two flags are forced to match.
				if( Page.Request.Headers[ "User-Agent" ] != null && Page.Request.Headers[ "User-Agent"].ToUpper().IndexOf( "SAFARI" ) > -1 )
				{
					useBackSlashN = false;
					useBackSlashR = true;
					text = text.Replace( "\n" , "" );
				}
				
				mode = Page.Request.Form.Get( "mode" );
				if( mode == null )
					mode = "separate";
					
				callBack = Page.Request.Form.Get( "callBack" );
				if( callBack == null )
					callBack = "";
					
				// An empty or missing DictFile leaves the engine's dictionary path unchanged.
				dictFile = Page.Request.Form.Get( "DictFile" );
				if( dictFile != null && !dictFile.Equals( "" ) )
					CheckerEngine.DictFilePath = inApplicationFolder( dictFile );
											
				userDictionaryFile = Page.Request.Form.Get( "UserDictionaryFile" );
				if( userDictionaryFile == null )
					userDictionaryFile = "";
					
					
				// File first, then the object, so a valid UserDictionary object replaces a posted
				// file.
				if( !userDictionaryFile.Equals( "" ) )
					CheckerEngine.SetUserDictionary( inApplicationFolder( userDictionaryFile ) );
				
				if( userDictionary != null && userDictionary.IsValid() )
					CheckerEngine.SetUserDictionary(userDictionary);
					
					
				suggestionsMethod = Page.Request.Form.Get( "SuggestionsMethod" );
				if( suggestionsMethod != null && suggestionsMethod.Equals( "PHONETIC_SUGGESTIONS" ) )
				{
					CheckerEngine.SetSuggestionsMethod( RapidSpellChecker.PHONETIC_SUGGESTIONS );
				}else
				{
					CheckerEngine.SetSuggestionsMethod( RapidSpellChecker.HASHING_SUGGESTIONS );
				}
                    
				// Each boolean option follows one pattern. A posted value sets the field to
				// whether it equals 'true' in any case, so any other text gives false, and an
				// absent field keeps the current value. Most of these are then pushed to
				// CheckerEngine.
				if( Page.Request.Form.Get("IgnoreCapitalizedWords") != null)
					ignoreCapitalizedWords =   Page.Request.Form.Get("IgnoreCapitalizedWords").ToLower().Equals( "true" );
				CheckerEngine.SetIgnoreCapitalizedWords( ignoreCapitalizedWords );

				if( Page.Request.Form.Get("IgnoreXML") != null)
					ignoreXML =  Page.Request.Form.Get("IgnoreXML").ToLower().Equals( "true" );
				CheckerEngine.IgnoreXML = ignoreXML;

				if( Page.Request.Form.Get("LookIntoHyphenatedText") != null)
					lookIntoHyphenatedText =  Page.Request.Form.Get("LookIntoHyphenatedText").ToLower().Equals( "true" );
				CheckerEngine.LookIntoHyphenatedText = lookIntoHyphenatedText;

				if( Page.Request.Form.Get("InterfaceObject") != null)
					interfaceObject = Page.Request.Form.Get("InterfaceObject");
			
				if( Page.Request.Form.Get("FinishedListener") != null)
					finishedListener= Page.Request.Form.Get("FinishedListener");
			
				// An unknown language name makes Enum.Parse throw here, and no catch surrounds
				// this branch.
				if( Page.Request.Form.Get("GuiLanguage") != null && !Page.Request.Form.Get("GuiLanguage").Equals("") )
					guiLanguage = (LanguageType) Enum.Parse( LanguageType.ENGLISH.GetType() , Page.Request.Form.Get("GuiLanguage") );
			
				if( Page.Request.Form.Get("LanguageParser") != null && !Page.Request.Form.Get("LanguageParser").Equals("") )
					languageParser = (LanguageType) Enum.Parse( LanguageType.ENGLISH.GetType() , Page.Request.Form.Get("LanguageParser") );		
				CheckerEngine.LanguageParser = languageParser;
				
				// Int16.Parse throws on text that is not a number or lies outside -32768 to 32767.
				if( Page.Request.Form.Get("ConsiderationRange") != null)
					considerationRange = Int16.Parse( Page.Request.Form.Get("ConsiderationRange") );
				
				// Values of 0, 1 or the default -1 leave the engine's own consideration range
				// unchanged.
				if( considerationRange > 1 )
					CheckerEngine.SetConsiderationRange( considerationRange );
				
				if( Page.Request.Form.Get("SeparateHyphenWords") != null)
					separateHyphenWords = Page.Request.Form.Get("SeparateHyphenWords").ToLower().Equals( "true" );
				CheckerEngine.SetSeparateHyphenWords( separateHyphenWords );
					
			
			
				if( Page.Request.Form.Get("ShowFinishedMessage") != null)
					showFinishedMessage =  Page.Request.Form.Get("ShowFinishedMessage").ToLower().Equals( "true" );
			
				if( Page.Request.Form.Get("ShowNoErrorsMessage") != null)
					showNoErrorsMessage =  Page.Request.Form.Get("ShowNoErrorsMessage").ToLower().Equals( "true" );
			
				if( Page.Request.Form.Get("CreatePopUpWindow") != null)
					createdPopUpWindow = Page.Request.Form.Get("CreatePopUpWindow").ToLower().Equals( "true" );
					
				if( Page.Request.Form.Get("SuggestSplitWords") != null)
					suggestSplitWords =  Page.Request.Form.Get("SuggestSplitWords").ToLower().Equals( "true" );
			
				CheckerEngine.SuggestSplitWords = suggestSplitWords;
            
				if( Page.Request.Form.Get("CheckCompoundWords") != null)
					checkCompoundWords =  Page.Request.Form.Get("CheckCompoundWords").ToLower().Equals( "true" );
					
				CheckerEngine.CheckCompoundWords = checkCompoundWords;


				if( Page.Request.Form.Get("CorrectionNotifyListener") != null && !Page.Request.Form.Get("CorrectionNotifyListener").Equals("") )
					correctionNotifyListener =  Page.Request.Form.Get("CorrectionNotifyListener");
                    
                    
				if( Page.Request.Form.Get("FinishClosesWindow") != null)
					finishClosesWindow =  Page.Request.Form.Get("FinishClosesWindow").ToLower().Equals( "true" );
            
				if( Page.Request.Form.Get("Modal") != null)
					modal =  Page.Request.Form.Get("Modal").ToLower().Equals( "true" );
					
				// Modal dialogs call back through parent.o; this must be settled before
				// updateUIText and the finish-function script use openerWindow.
				if( modal )
					openerWindow = "parent.o";
			
				if( Page.Request.Form.Get("InformFinishListenerOfState") != null)
					informFinishListenerOfState =  Page.Request.Form.Get("InformFinishListenerOfState").ToLower().Equals( "true" );

				if( Page.Request.Form.Get("WarnDuplicates") != null)
					warnDuplicates =  Page.Request.Form.Get("WarnDuplicates").ToLower().Equals( "true" );
					
				CheckerEngine.WarnDuplicates = warnDuplicates;
				
				if( Page.Request.Form.Get("IgnoreWordsWithDigits") != null)
					ignoreWordsWithDigits =  Page.Request.Form.Get("IgnoreWordsWithDigits").ToLower().Equals( "true" );
					
				CheckerEngine.IgnoreWordsWithDigits = ignoreWordsWithDigits;

				// Empty values are ignored, so the field keeps its previous value.
				if( Page.Request.Form.Get("RswlClientID") != null && !Page.Request.Form.Get("RswlClientID").Equals( "" ) )
					rswlClientID =  Page.Request.Form.Get("RswlClientID");
	
				if( Page.Request.Form.Get("PostBackOnFinish") != null)
					postBackOnFinish =  Page.Request.Form.Get("PostBackOnFinish").ToLower().Equals( "true" );
				
				if( Page.Request.Form.Get("AllowMixedCase") != null)
					allowMixedCase =  Page.Request.Form.Get("AllowMixedCase").ToLower().Equals( "true" );
					
				CheckerEngine.AllowMixedCase = allowMixedCase;
				
				if( Page.Request.Form.Get("SSLFriendlyPage") != null && !Page.Request.Form.Get("SSLFriendlyPage").Equals("") && isSafePageUrl( Page.Request.Form.Get("SSLFriendlyPage") ) )
					sslFriendlyPage = Page.Request.Form.Get("SSLFriendlyPage");

				// Runs after every field it reads into the script has been taken from the request.
				updateUIText();
				
				// Entities are converted before the text is written and checked, so the bad-word
				// positions refer to the converted text.
				if( ignoreXML )
					text = RapidSpellChecker.convertHtmlEntities( text );
										
				// The browser counts as Internet Explorer when its name contains 'IE' in any case;
				// this flag is also passed to the global functions.
				javascript = javascript + JSProv.getFinishFunctionJS(openerWindow , interfaceObject , createdPopUpWindow, finishClosesWindow,
				( Page.Request.Browser.Browser.ToUpper().IndexOf( "IE" ) > -1 ) );
			
				output.WriteLine("<!-- This page contains code that is the copyright of Solberix GmbH 2005 -->");	
				output.WriteLine("<!-- pinEditSpell -->");
                output.Write("<script>" + javascript + "</script>");
                
                if( _documentDomain != null )
                	output.Write( "<script language='Javascript'>document.domain='" + _documentDomain + "'</script>" );
				
            	output.Write("    <script language=\"JavaScript\">" );
            	output.Write( JSProv.getDocumentTextBoxStyleJS() );
            	_previewPaneStyle.AddAttributesToRender( output );
            
            	// Backslashes in the dictionary file name are doubled so a Windows path survives
            	// as a JavaScript string.
            	output.Write( JSProv.getGlobalVarsJS( mode , ignoreXML , callBack , userDictionaryFile.Replace("\\" , "\\\\" ) ) );
            	output.Write("    </script>");
			
			
            	output.Write("    <script language=\"JavaScript\"> " );

            	output.Write( JSProv.getGlobalFuncsJS( subDomainOperation, postBackOnFinish , openerWindow , rswlClientID , finishedListener , informFinishListenerOfState,
            			( Page.Request.Browser.Browser.ToUpper().IndexOf( "IE" ) > -1 ) ) );
            
    			output.Write( "    var text = \"" + lineEnd( escText( text ) ) + "\";" );

				output.Write( "    var badWords = [" );

				// Check must run before NextBadWord, which then returns each bad word in turn
				// until it returns null.
				CheckerEngine.Check( text );

                BadWord b;
				ArrayList suggestions ;

				int num =0;
				
                
				try
				{
					while( ( b = CheckerEngine.NextBadWord() ) != null )
					{
						// A comma goes before every entry except the first, so three bad words
						// give {…},{…},{…}.
						if( num > 0 )
							output.Write( "," );

						num++;
											
						// Each entry carries the escaped word, its URL-encoded form as e, its
						// start and end positions, and its suggestion list.
						output.Write( "{text:\"" 
										+ lineEnd( escText( b.GetWord() ) ) 
										+ "\",e:\""
										+ Page.Server.UrlEncode( b.GetWord() )
										+ "\",start:"
										+ b.GetStartPosition().ToString() 
										+ ",end:" 
										+ b.GetEndPosition().ToString()
										+ ",suggestions:[" );



						// Duplicate-word errors get the single 'Remove duplicate word' entry in
						// place of engine suggestions.
						if( b.Reason == BadWord.REASON_DUPLICATE )
							suggestions = removeDuplicateWordSuggestion;
						else suggestions = CheckerEngine.FindSuggestions();
				
						for( int i = 0 ; i < suggestions.Count ; i++ )
						{
							output.Write( "\"" + lineEnd( escText( Convert.ToString( suggestions[i] ) ) ) + "\"");

							if( i < suggestions.Count - 1 )
								output.Write( "," );
						}

						output.Write( "]}" );
					}
				}catch( Exception exc )
				{
					output.Write( exc );
				}
		
				output.Write( "    ]; " );

				output.Write("    </script>");

				// Inside a server form the control writes no form of its own; it writes an
				// onsubmit script instead. Both forms of its own cancel submission and call
				// change() on submit.
				bool parentForm = ( getParentForm( Parent ) != null );

				if( !parentForm )
				{
					if( mode.Equals( "separate" ) )
						output.Write( "    <form name='RapidSpellCheckerForm' method='POST' action='" + attrText( callBack ) + "' onsubmit='change();return false;'>");
					else
						output.Write("    <form name='RapidSpellCheckerForm' method='POST' action='' onsubmit='change();return false;'>");
				}else
				{
					output.Write( "<script type=text/javascript>"  + JSProv.getFormOnSubmitJS() + "</script>" );
				}

				// Hidden fields posted back with the dialog: a callback marker and the corrected
				// text, which starts empty.
				output.Write("    <input type='hidden' name='RSCallBack' value='true'>");
				output.Write("    <input type='hidden' name='CorrectedText' value=''>");
				String dims = "";
				// The same src attribute is reused for the preview iframe and the hidden add-word
				// iframe.
				dims = "src='" + attrText( sslFriendlyPage ) + "' ";
				

			// An empty Layout.Html, or a null layout, selects the fixed table; otherwise the
			// layout fragments drive the markup.
			if( _layout == null || _layout.Html.Equals( "" ) )
			{


				output.Write("    <table cellSpacing=0 cellPadding=1 width=" + this.Width + " height=" + this.Height + " border=0>");
				
				// Without a valid license, an alert script and a red-bordered notice row are added
				// to the table.
				if( !checkLicense() )
					output.Write( "<script>alert(\"This is an unlicensed evaluation version of pinEditSpell - the full version does not show this message.\");</script><Tr><Td style='border:1px solid red;background-color:white;width:330px;font-family:arial,sans-serif;font-size:11px'>Unlicensed, for evaluation only!</td></tr>" );

				output.Write("            <tr>");
				output.Write("            <td vAlign=top width=" + this.Width + " colspan=2 align=center>");
				output.Write("                    <table border=0 width=" + this.Width + " height=" + this.Height + "  cellpadding=1>");
				output.Write("                            <tr><td width=" + _previewPaneStyle.Width + " align=center>");
                output.Write("    <iframe " + dims + "name='documentTextPanel' width=" 
                				+ _previewPaneStyle.Width + " height=" + _previewPaneStyle.Height + "></iframe>");
				output.Write("                            </td>" );

				output.Write("                    </table>");
				output.Write("            </td>");
				output.Write("            <tr>");
				output.Write("            <td>");
				
				_changeToLabel.RenderControl(output);
				
				
				output.Write("            </td><td rowspan=4 align=right>");
				output.Write("            <table border=0 cellpadding=2 height=170>");
				output.Write("                    <tr><td>");
				_ignoreButton.RenderControl(output);
				output.Write("                    </td></tr>");
				output.Write("                    <tr><td>");
				_ignoreAllButton.RenderControl(output);
				output.Write("                    </td></tr>");
				output.Write("                    <tr><td>");

				// The Add button appears only when the engine holds a valid user dictionary.
				if( CheckerEngine.userDictionary != null && CheckerEngine.userDictionary.IsValid() )
				{
					_addButton.RenderControl(output);
					output.Write("                    </td></tr>");
					output.Write("                    <tr><td>");
				}

				_changeButton.RenderControl(output);
				output.Write("                    </td></tr>");
				output.Write("                    <tr><td>");
				_changeAllButton.RenderControl(output);
				output.Write("                    </td></tr>    ");
				output.Write("                    <tr><td>");
				_finishButton.RenderControl(output);
				output.Write("                    </td></tr>");
				
				
				
				output.Write("            </table>");
				output.Write("            </td>");
				output.Write("            </tr>");
				
				output.Write("                    <tr><td>");
				_changeToBox.RenderControl(output);
				output.Write("                    </td></tr><tr><td>");
				_suggestionsLabel.RenderControl(output);
				output.Write("                    </td></tr><tr><td>");
				_suggestionsBox.RenderControl(output);
				output.Write("            </td></tr>");

				output.Write("    </table>"); 

			}else
			{
				// Each fragment is tested for placeholder tags in a fixed order, and a fragment
				// containing a tag is replaced whole by that control. In <td><IgnoreButton/></td>
				// only the button is written. When <AddButton/> appears without a valid user
				// dictionary, its fragment is written out unchanged.
				foreach( string frg in _layout.HtmlArray )				
				{
					if( frg.IndexOf( "<PreviewPane/>" ) > -1 )
                	    output.Write( "<iframe " + dims+" name='documentTextPanel' width=" 
                					+ _previewPaneStyle.Width + " height=" + _previewPaneStyle.Height + "></iframe>" );
                	else if( frg.IndexOf( "<IgnoreButton/>" ) > -1 )
                	    _ignoreButton.RenderControl( output );
                	else if( frg.IndexOf( "<IgnoreAllButton/>" ) > -1 )
                	    _ignoreAllButton.RenderControl( output );
                	else if( frg.IndexOf( "<ChangeButton/>" ) > -1 )
                	    _changeButton.RenderControl( output );
                	else if( frg.IndexOf( "<ChangeAllButton/>" ) > -1 )
                	    _changeAllButton.RenderControl( output );
                	else if( frg.IndexOf( "<FinishButton/>" ) > -1 )
                	    _finishButton.RenderControl( output );
                	else if( frg.IndexOf( "<ChangeToLabel/>" ) > -1 )
                	    _changeToLabel.RenderControl( output );
                	else if( frg.IndexOf( "<ChangeToBox/>" ) > -1 )
                	    _changeToBox.RenderControl( output );
                	else if( frg.IndexOf( "<SuggestionsLabel/>" ) > -1 )
                	    _suggestionsLabel.RenderControl( output );
                	else if( frg.IndexOf( "<SuggestionsBox/>" ) > -1 )
                	    _suggestionsBox.RenderControl( output );
                	else if( frg.IndexOf( "<AddButton/>" ) > -1 && CheckerEngine.userDictionary != null && CheckerEngine.userDictionary.IsValid()) 
                	    _addButton.RenderControl( output );
                	else
                		output.Write( frg );
				} 
			}

				// Closes the form only if this control opened it.
				if( !parentForm )
					output.Write("    </form>");
					
				// Hidden iframe named addWordFrame, written after the form.
				output.Write( "     <iframe " + dims + " width=0 height=0 name='addWordFrame' style='border: none;'></iframe>" );
			}
		}


		/// <summary>
		/// Walks up the Parent chain from ctrlIn and returns the first HtmlForm found, or null once
		/// a control with no parent is reached.
		/// </summary>
		private static HtmlForm getParentForm( Control ctrlIn ){

			return getParentForm( ctrlIn , 0 );
		}
		
		private static HtmlForm getParentForm( Control ctrlIn , int iCount ){

			if( ctrlIn is HtmlForm )
				return ctrlIn as HtmlForm;
			iCount += 1;
			if( iCount < 100 && ctrlIn.Parent != null )
				return getParentForm( ctrlIn.Parent );
			else
				return null;
		}
		

		/// <summary>
		/// Draws a design-time preview. It sets the same names, IDs and handlers as the constructor
		/// and restores default captions where they are empty. A static table with a sample
		/// highlighted word stands in for the iframe. The fixed table never shows the Add button,
		/// and no license check is made.
		/// </summary>
		public void RenderForDesign( HtmlTextWriter output )
		{
			_changeToBox.Name = "word";
			_changeToBox.ID = "word";
		
		
		
			_suggestionsBox.Name = "suggestions";
			_suggestionsBox.ID = "suggestions";
			
			// Replaces any items with three placeholder entries.
			_suggestionsBox.Items.Clear();
			_suggestionsBox.Items.Add( "Suggestions" );
			_suggestionsBox.Items.Add( "Go" );
			_suggestionsBox.Items.Add( "Here" );

			_suggestionsBox.Size = 6;
			_suggestionsBox.Multiple = false;
			_suggestionsBox.Attributes.Add( "onChange" , "changeSuggestions()" );
		
			if( _changeToLabel.Text.Equals( "" ) )
				_changeToLabel.Text = "Change To:";
			if( _suggestionsLabel.Text.Equals( "" ) )
				_suggestionsLabel.Text = "Suggestions:";

			if( _addButton.Value.Equals( "" ) )
				_addButton.Value = "Add";

			_addButton.Attributes.Add( "onclick" , "addCurrent()" );
			_addButton.Name = "addButton";
			_addButton.ID = "addButton";
			
			if( _ignoreButton.Value.Equals( "" ) )
				_ignoreButton.Value = "Ignore";
			
			_ignoreButton.Attributes.Add( "onclick" , "ignoreCurrent()" );
			_ignoreButton.Name = "ignoreButton";
			_ignoreButton.ID = "ignoreButton";

			if( _ignoreAllButton.Value.Equals( "" ) )
				_ignoreAllButton.Value = "Ignore All";
		
			_ignoreAllButton.Attributes.Add( "onclick" , "ignoreAll()" );
			_ignoreAllButton.Name = "ignoreAllButton";
			_ignoreAllButton.ID = "ignoreAllButton";

			if( _changeButton.Value.Equals( "" ) )
				_changeButton.Value = "Change";

			_changeButton.Attributes.Add( "onclick" , "change()" );
			_changeButton.Name = "changeButton";
			_changeButton.ID = "changeButton";

			if( _changeAllButton.Value.Equals( "" ) )
				_changeAllButton.Value = "Change All";
			_changeAllButton.Attributes.Add( "onclick" , "changeAll()" );
			_changeAllButton.Name = "changeAllButton";
			_changeAllButton.ID = "changeAllButton";

			if( _finishButton.Value.Equals( "" ) )
				_finishButton.Value = "Finish";
			_finishButton.Attributes.Add( "onclick" , "finish(true);" );
			_finishButton.Name = "cancelButton";
			_finishButton.ID = "cancelButton";

			if( _layout == null || _layout.Html.Equals( "" ) )
			{

			output.Write("    <table cellSpacing=0 cellPadding=1 width=" + this.Width + " height=" + this.Height + " border=0>");
			output.Write("            <tr>");
			output.Write("            <td vAlign=top width=" + this.Width + " colspan=2 align=center height=100%>");
			output.Write("                    <table border=0 width=" + this.Width + " height=100% cellpadding=1>");
			output.Write("                            <tr><td width=" + _previewPaneStyle.Width + " align=center>");
			
			// Imitates the preview pane with the pane's body style and the bad-word highlight
			// style applied to sample text.
			output.Write("    <table border=1 cellpadding=0 cellspacing=0 width=" + _previewPaneStyle.Width + " height=" + _previewPaneStyle.Height 
							+ "><tr><td valign=top align=left style='"+ _previewPaneStyle.GetStyleOfBody() +"'>This is <font style='" +  _previewPaneStyle.BadWordHighlightStyle + "'>highlighted</font>.</td></tr></table>" ); 
							
			output.Write("                            </td>" );

			output.Write("                    </table>");
			output.Write("            </td>");
			output.Write("            <tr>");
			output.Write("            <td>");
			
			_changeToLabel.RenderControl(output);
			
			
			output.Write("            </td><td rowspan=4 align=right>");
			output.Write("            <table border=0 cellpadding=2  height=170>");
			output.Write("                    <tr><td>");
			_ignoreButton.RenderControl(output);
			output.Write("                    </td></tr>");
			output.Write("                    <tr><td>");
			_ignoreAllButton.RenderControl(output);
			output.Write("                    </td></tr>");
			output.Write("                    <tr><td>");
			_changeButton.RenderControl(output);
			output.Write("                    </td></tr>");
			output.Write("                    <tr><td>");
			_changeAllButton.RenderControl(output);
			output.Write("                    </td></tr>    ");
			output.Write("                    <tr><td>");
			_finishButton.RenderControl(output);
			output.Write("                    </td></tr>");
			
			
			
			output.Write("            </table>");
			output.Write("            </td>");
			output.Write("            </tr>");
			
			output.Write("                    <tr><td>");
			_changeToBox.RenderControl(output);
			output.Write("                    </td></tr><tr><td>");
			_suggestionsLabel.RenderControl(output);
			output.Write("                    </td></tr><tr><td>");
			_suggestionsBox.RenderControl(output);
			output.Write("            </td></tr>");

			output.Write("    </table>");

			}else
			{
			
			// Same fragment matching as in DoRender, minus the AddButton case, so an <AddButton/>
			// fragment is written unchanged.
			foreach( string frg in _layout.HtmlArray )				
				{
					if( frg.IndexOf( "<PreviewPane/>" ) > -1 )

						output.Write("<table border=1 cellpadding=0 cellspacing=0 width=" + _previewPaneStyle.Width + " height=" + _previewPaneStyle.Height 
								+ "><tr><td valign=top align=left style='"+ _previewPaneStyle.GetStyleOfBody() +"'>This is <font style='" +  _previewPaneStyle.BadWordHighlightStyle + "'>highlighted</font>.</td></tr></table>" ); 
                	else if( frg.IndexOf( "<IgnoreButton/>" ) > -1 )
                	    _ignoreButton.RenderControl( output );
                	else if( frg.IndexOf( "<IgnoreAllButton/>" ) > -1 )
                	    _ignoreAllButton.RenderControl( output );
                	else if( frg.IndexOf( "<ChangeButton/>" ) > -1 )
                	    _changeButton.RenderControl( output );
                	else if( frg.IndexOf( "<ChangeAllButton/>" ) > -1 )
                	    _changeAllButton.RenderControl( output );
                	else if( frg.IndexOf( "<FinishButton/>" ) > -1 )
                	    _finishButton.RenderControl( output );
                	else if( frg.IndexOf( "<ChangeToLabel/>" ) > -1 )
                	    _changeToLabel.RenderControl( output );
                	else if( frg.IndexOf( "<ChangeToBox/>" ) > -1 )
                	    _changeToBox.RenderControl( output );
                	else if( frg.IndexOf( "<SuggestionsLabel/>" ) > -1 )
                	    _suggestionsLabel.RenderControl( output );
                	else if( frg.IndexOf( "<SuggestionsBox/>" ) > -1 )
                	    _suggestionsBox.RenderControl( output );
                	else
                		output.Write( frg );
				}

			
			}
		}
		
	}


}
