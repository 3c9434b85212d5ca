namespace Solberix.Components.Web.pinEdit.Spell
{
	/// <summary>Client script of the spell-check dialog: walks badWords, shows each in the preview frame and applies
	/// change, change all, ignore, ignore all, add (to the user dictionary through addWordFrame) and finish.</summary>
	internal static class JSProv
	{
		private static string Q(string s)
		{
			return "\"" + (s == null ? "" : s).Replace("\\", "\\\\").Replace("\"", "\\\"").Replace("\r", "\\r").Replace("\n", "\\n").Replace("</", "<\\/") + "\"";
		}

		public static string getFinishedMessageJS(string text) { return "alert(" + Q(text) + ");"; }
		public static string getNoErrorsMessageJS(string text) { return "alert(" + Q(text) + ");"; }
		public static string getDocumentTextBoxStyleJS() { return "var previewStyle='',badWordStyle='';"; }
		public static string getFormOnSubmitJS() { return "document.forms[0].onsubmit=function(){change();return false;};"; }

		public static string getAddButtonInformJS(string addValue)
		{
			return "<script>try{parent.document.forms[0].addButton.value=" + Q(addValue) + ";}catch(e){}</script>";
		}

		public static string getGlobalVarsJS(string mode, bool ignoreXML, string callBack, string userDictionaryFile)
		{
			return "var mode=" + Q(mode) + ",ignoreXML=" + (ignoreXML ? "true" : "false") + ",callBack=" + Q(callBack) + ",userDictionaryFile=\"" + userDictionaryFile.Replace("\"", "\\\"") + "\";";
		}

		public static string getMainBodyJS(string noSuggestions, bool useBackSlashR, bool useBackSlashN, int scriptFilterLevel, string removeDuplicate,
			string doneText, string noErrText, string correctionNotify, string adding, LanguageType guiLanguage, bool subDomainOperation)
		{
			return "var index=0,changed=false,NOSUGG=" + Q(noSuggestions) + ",REMOVEDUP=" + Q(removeDuplicate) + ",ADDING=" + Q(adding) + ",GUILANG=" + Q(guiLanguage.ToString()) + ";" +
				"function esc(t){return t.replace(/&/g,'&amp;').replace(/</g,'&lt;').replace(/>/g,'&gt;').replace(/\\r?\\n/g,'<br>');}" +
				"function prv(t){if(!ignoreXML)return esc(t);return " + (scriptFilterLevel > 0 ? "t.replace(/<script[\\s\\S]*?<\\/script>/gi,'')" : "t") + ";}" +
				"function showPreview(){var f=window.frames['documentTextPanel'];if(!f)return;var b=badWords[index],h=b?prv(text.substring(0,b.start))+'<span id=\"bw\" style=\"'+badWordStyle+'\">'+esc(text.substring(b.start,b.end))+'</span>'+prv(text.substring(b.end)):prv(text);" +
				"var d=f.document;d.open();d.write('<html><body style=\"'+previewStyle+'\">'+h+'</body></html>');d.close();try{d.getElementById('bw').scrollIntoView();}catch(e){}}" +
				"function showWord(){var f=document.forms[0],s=f.suggestions,b=badWords[index];s.options.length=0;" +
				"if(b.suggestions.length==0)s.options[0]=new Option(NOSUGG,'');else for(var i=0;i<b.suggestions.length;i++)s.options[i]=new Option(b.suggestions[i],b.suggestions[i]);" +
				"s.selectedIndex=0;f.word.value=b.suggestions.length?b.suggestions[0]:b.text;showPreview();}" +
				"function changeSuggestions(){var s=document.forms[0].suggestions;if(s.selectedIndex>-1&&s.options[s.selectedIndex].value!='')document.forms[0].word.value=s.options[s.selectedIndex].value;}" +
				"function next(){index++;while(index<badWords.length&&badWords[index].done)index++;if(index>=badWords.length)finish(false);else showWord();}" +
				"function replaceAt(i,w){var b=badWords[i],s=b.start;if(w==REMOVEDUP){w='';while(s>0&&/\\s/.test(text.charAt(s-1)))s--;}" +
				"var d=w.length-(b.end-s);text=text.substring(0,s)+w+text.substring(b.end);b.done=true;changed=true;" +
				"for(var j=i+1;j<badWords.length;j++){badWords[j].start+=d;badWords[j].end+=d;}}" +
				"function change(){if(index>=badWords.length)return;" + correctionNotify + "replaceAt(index,document.forms[0].word.value);next();}" +
				"function changeAll(){if(index>=badWords.length)return;var t=badWords[index].text,w=document.forms[0].word.value;" +
				"for(var j=index;j<badWords.length;j++)if(!badWords[j].done&&badWords[j].text==t)replaceAt(j,w);next();}" +
				"function ignoreCurrent(){if(index<badWords.length)next();}" +
				"function ignoreAll(){if(index>=badWords.length)return;var t=badWords[index].text;for(var j=index;j<badWords.length;j++)if(badWords[j].text==t)badWords[j].done=true;next();}" +
				"function addCurrent(){if(index>=badWords.length)return;document.forms[0].addButton.value=ADDING;" +
				"window.frames['addWordFrame'].location.href=location.pathname+'?fMessage=addWord&word='+badWords[index].e+'&GuiLanguage='+GUILANG+'&UserDictionaryFile='+encodeURIComponent(userDictionaryFile);ignoreAll();}" +
				"function doneMessage(){if(badWords.length==0){" + noErrText + "}else{" + doneText + "}}";
		}

		public static string getFinishFunctionJS(string openerWindow, string interfaceObject, bool createdPopUpWindow, bool finishClosesWindow, bool isIE)
		{
			return "function finish(byUser){if(!byUser)doneMessage();" +
				"if(mode=='separate'&&callBack!=''&&document.RapidSpellCheckerForm){var f=document.RapidSpellCheckerForm;f.CorrectedText.value=text;f.onsubmit=null;f.submit();return;}" +
				"try{" + openerWindow + "." + interfaceObject + ".setText(text);}catch(e){}notifyFinished();" +
				(createdPopUpWindow && finishClosesWindow ? "window.close();" : "") + "}";
		}

		public static string getGlobalFuncsJS(bool subDomainOperation, bool postBackOnFinish, string openerWindow, string rswlClientID, string finishedListener,
			bool informFinishListenerOfState, bool isIE)
		{
			return "function notifyFinished(){" +
				(finishedListener != "" ? "try{" + openerWindow + "." + finishedListener + "(" + (informFinishListenerOfState ? "changed" : "") + ");}catch(e){}" : "") +
				(postBackOnFinish ? "try{" + openerWindow + ".__doPostBack(" + Q(rswlClientID) + ",'');}catch(e){}" : "") + "}" +
				"window.onload=function(){if(badWords.length==0)finish(false);else showWord();};";
		}
	}
}
