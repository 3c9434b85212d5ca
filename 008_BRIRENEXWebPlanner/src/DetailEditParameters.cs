using System;
using System.Web;

namespace BRIRENEX.WebPlanner
{

  /// <summary>
  /// Contains the parameters related to the detail's display.
  /// </summary>
	public class DetailEditParameters
	{
    public const string MISSING_PARAM = "Parameter missing from request: ";
    private DetailEditTypes _detailType;
    private int _eventKey;
    private Guid _eventKeyAsGuid;
    private int _selectionStart;
    private int _selectionEnd;
    private int _selectionPosition;

    /// <summary>
    /// Initializes a new instance of the DetailEditParameters with the event key, selectionStart,
    /// selectionEnd and selectionPosition initialized to -1.
    /// </summary>
    public DetailEditParameters()
    {
      // -1 marks a value the request did not supply; only the fields for the parsed detail type
      // are filled.
      _eventKey = -1;
      _selectionStart = -1;
      _selectionEnd = -1;
      _selectionPosition = -1;
    }

    /// <summary>
    /// Initializes a new instance of DetailEditParameters and establishes the DetailEditTypes as well as
    /// the Event Key.
    /// </summary>
    /// <param name="request">An HttpRequest created by a client to request this page.</param>
    public DetailEditParameters(HttpRequest request) : this()
    {
      System.Object sValue = request[Constants.DETAIL_TYPE];
      // With no DetailType in the request nothing throws; DetailType keeps the enum default and
      // the keys stay -1.
      if (sValue != null)
      {
        // Enum.Parse is case-sensitive and throws ArgumentException on unknown names; a numeric
        // string is accepted even if undefined and then reaches the default branch.
        _detailType = 
          (DetailEditTypes)Enum.Parse(typeof(DetailEditTypes), sValue.ToString());
        switch (_detailType)
        {
          case DetailEditTypes.Create:
            sValue = request[Constants.SEL_START];
            if (sValue != null)
              _selectionStart = Convert.ToInt32(sValue);
            else
              throw new Exception(MISSING_PARAM + Constants.SEL_START);

            sValue = request[Constants.SEL_END];
            if (sValue != null)
              _selectionEnd = Convert.ToInt32(sValue);
            else
              throw new Exception(MISSING_PARAM + Constants.SEL_END);

            sValue = request[Constants.SEL_POS];
            if (sValue != null)
              _selectionPosition = Convert.ToInt32(sValue);
            else
              throw new Exception(MISSING_PARAM + Constants.SEL_POS);
            break;

          case DetailEditTypes.Edit:
          case DetailEditTypes.View:
            sValue = request[Constants.EVENT_KEY];
            if(sValue != null)
            {
			  try 
			  {
				// Integer keys are tried first; when one parses, EventKeyAsGuid keeps its default,
				// and for a GUID key EventKey stays -1.
				_eventKey = Convert.ToInt32(sValue);
			  }
			  catch 
			  {
			    try
			    {
				  _eventKeyAsGuid = new Guid(sValue.ToString());
				}
				catch 
				{
				  throw new ArgumentException("The event's key is neither an integer nor a GUID.","EventKey");
				}
			  }
	        }
			else
			  throw new Exception(MISSING_PARAM + Constants.EVENT_KEY);
			break;

			default:
            // Any parsed type other than Create, Edit or View ends here and is reported as a
            // missing DetailType.
            throw new Exception(MISSING_PARAM + Constants.DETAIL_TYPE);
        }
      }
    }

    /// <summary>
    /// Gets the detail edit type.
    /// </summary>
    public DetailEditTypes DetailType
    {
      get 
      {
        return _detailType;
      }
    }

    /// <summary>
    /// Gets the event key.
    /// </summary>
    public int EventKey
    {
      get 
      {
		  return _eventKey;
      }
    }

    /// <summary>
    /// Gets the event key as a GUID.
    /// </summary>
    public Guid EventKeyAsGuid
    {
      get 
      {
        return _eventKeyAsGuid;
      }
    }

    /// <summary>
    /// Gets the ending slot selected.
    /// </summary>
    public int SelectionEnd
    {
      get
      {
        return _selectionEnd;
      }
    }

    /// <summary>
    /// Gets the position of the selection.
    /// </summary>
    public int SelectionPosition
    {
      get
      {
        return _selectionPosition;
      }
    }

    /// <summary>
    /// Gets the starting row that was selected.
    /// </summary>
    public int SelectionRow
    {
      // Reads the same field as SelectionPosition.
      get
      {
        return _selectionPosition;
      }
    }

    /// <summary>
    /// Gets the starting slot selected.
    /// </summary>
    public int SelectionStart
    {
      get
      {
        return _selectionStart;
      }
    }
	}
}
