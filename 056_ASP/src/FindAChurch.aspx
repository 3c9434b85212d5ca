<%@ Page Language="vb" AutoEventWireup="false" Inherits="FindAChurch" %>
<html>
<head><title>Find a Church</title></head>
<body>
    <form id="form1" runat="server">
        <div id="divHeader" runat="server"><h2>Find a Church</h2></div>
        <a id="backbuttonLink" runat="server" href="javascript:history.back()">Back</a>
        <select id="state" onchange="search()"><option value="unselected">(choose a state)</option></select> Zip <input id="zip" /> <button type="button" onclick="search()">Search</button>
        <div id="results"></div>
    </form>
    <script type="text/javascript">
        function call(m, data, done) {
            var x = new XMLHttpRequest(); x.open("POST", "FindAChurch.aspx/" + m); x.setRequestHeader("Content-Type", "application/json; charset=utf-8");
            x.onload = function () { if (x.status == 200) done(x.responseXML); else alert(JSON.parse(x.responseText).Message); }; x.send(JSON.stringify(data));
        }
        call("GetFormData", {}, function (doc) {
            var rows = doc.getElementsByTagName("Data"), s = document.getElementById("state");
            for (var i = 0; i < rows.length; i++) s.add(new Option(rows[i].children[1].textContent, rows[i].children[0].textContent));
        });
        function search() {
            call("GetChurchSearchResults", { city: "", state: document.getElementById("state").value, zipcode: document.getElementById("zip").value },
                function (doc) {
                    var rows = doc.getElementsByTagName("Contact"), r = document.getElementById("results"); r.innerHTML = "";
                    for (var i = 0; i < rows.length; i++) r.appendChild(document.createElement("div")).textContent = ["CompanyName", "AddressLine1", "CityStateZip"]
                        .map(function (n) { var e = rows[i].getElementsByTagName(n)[0]; return e ? e.textContent : ""; }).filter(String).join(", ");
                });
        }
    </script>
</body>
</html>
