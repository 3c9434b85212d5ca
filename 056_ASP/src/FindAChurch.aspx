<%@ Page Language="vb" AutoEventWireup="false" Inherits="FindAChurch" %>
<html>
<head><title>Find a Church</title></head>
<body>
    <form id="form1" runat="server">
        <div id="divHeader" runat="server"><h2>Find a Church</h2></div>
        <a id="backbuttonLink" runat="server" href="javascript:history.back()">Back</a>
        <select id="state" onchange="search()"></select> Zip <input id="zip" /> <button type="button" onclick="search()">Search</button>
        <div id="results"></div>
    </form>
    <script type="text/javascript">
        function call(m, data, done) {
            var x = new XMLHttpRequest(); x.open("POST", "FindAChurch.aspx/" + m); x.setRequestHeader("Content-Type", "application/json; charset=utf-8");
            x.onload = function () { done(new DOMParser().parseFromString(JSON.parse(x.responseText).d, "text/xml")); }; x.send(JSON.stringify(data));
        }
        call("GetFormData", {}, function (doc) {
            var rows = doc.getElementsByTagName("Data"), s = document.getElementById("state");
            for (var i = 0; i < rows.length; i++) s.add(new Option(rows[i].children[1].textContent, rows[i].children[0].textContent));
        });
        function search() {
            call("GetChurchSearchResults", { city: "", state: document.getElementById("state").value, zipcode: document.getElementById("zip").value },
                function (doc) { document.getElementById("results").textContent = new XMLSerializer().serializeToString(doc); });
        }
    </script>
</body>
</html>
