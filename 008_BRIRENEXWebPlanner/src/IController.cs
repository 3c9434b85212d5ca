using System;

namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Defines a contract for controllers
	/// </summary>
	public interface IController
	{
		/// <summary>
		/// The WebPlanner being controlled.
		/// </summary>
		WebPlanner Planner{get;set;}

		/// <summary>
		/// A shortcut to the type name of the planner being used by the controller.
		/// </summary>
		string PlannerTypeName{get;}

		/// <summary>
		/// Gets or sets a value indicating whether the system is disconnecting the controller 
		/// from the WebPlanner, this must be true if the user is controlling the connect status.
		/// </summary>
		bool Disconnecting{get;set;}
		
		/// <summary>
		/// Current date being processed.
		/// </summary>
		DateTime Date{get;set;}

		/// <summary>
		/// Implements the normal Next function to move to a different page
		/// </summary>
		void Next();

		/// <summary>
		/// Implements the normal Prev function to move to a different page
		/// </summary>
		void Prev();
	}
}
