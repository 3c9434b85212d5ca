/*
 * Declares the dictionary languages and the contract a spell-checking engine exposes: checking a
 * text, stepping through and changing bad words, finding suggestions, managing a user dictionary,
 * and a set of option switches. Only declarations appear here; the engine behaviour comes from
 * implementing types.
 */
using System;

namespace Solberix.Components.Web.pinEdit.Spell {

	/// <summary>
	/// Values are explicit, so casting an int maps 0 to ENGLISH through 6 to SPANISH regardless of
	/// member order.
	/// </summary>
	public enum LanguageType {
		ENGLISH = 0,
		DUTCH = 1,
		FRENCH = 2,
		GERMAN = 3,
		ITALIAN = 4,
		PORTUGUESE = 5,
		SPANISH = 6
  }

  /// <summary>
  /// The dictionary can be supplied as a file path through DictFilePath or as a stream through
  /// SetDictFileStream. The user dictionary can be set either as a UserDictionary object or as a
  /// string.
  /// </summary>
  public interface ICheckerEngine {
     void Check(string text);
    
     bool LookUp(String word);

     /// <summary>
     /// Returns the next misspelled word of the checked text as a BadWord; CurrentBadWord exposes
     /// the one last reached.
     /// </summary>
     BadWord NextBadWord();
     FrameWorkSpecific.AdvancedTextBoundary TextBoundary {
    	 get; set;
     } 
     

     System.Collections.ArrayList FindSuggestions(); 
     void SetIncludeUserDictionaryInSuggestions(bool includeUserDictionaryInSuggestions);
     void SetUserDictionary(UserDictionary userDictionary);
     void SetUserDictionary(String userDictionary);

     bool AddWord(String word);
     void SetSuggestionsMethod(int method);
     void SetIgnoreCapitalizedWords(bool ignore); 
     bool IgnoreXML
    {
        get; set;
    }
     void SetConsiderationRange(int range);
     void SetSeparateHyphenWords(bool separate);
     UserDictionary userDictionary {
        get;
     }
     String DictFilePath
    {
        get; set;
    }
     LanguageType LanguageParser
    {
        get; set;
    }
     void SetPosition(int pos);
    
     bool GetIncludeUserDictionaryInSuggestions();
     bool GetIgnoreCapitalizedWords(); 
     int GetConsiderationRange(); 
     
     void ChangeBadWord(String newWord);
         
     void IgnoreAll(String word);
     bool LookIntoHyphenatedText
    {
        get; set;
    }
     bool CheckCompoundWords
    {
        get; set;
    }
     bool SuggestSplitWords
    {
        get; set;
    }
     void SetDictFileStream(System.IO.Stream dictFileStream);

     bool WarnDuplicates
    {
        get; set;
    }
     bool IgnoreWordsWithDigits
    {
        get; set;
    }

     BadWord CurrentBadWord {
       get;
     }
     bool AllowMixedCase
    {
        get; set;
    }
     bool AllowAnyCase
    {
        get; set;
    }
  }
}
