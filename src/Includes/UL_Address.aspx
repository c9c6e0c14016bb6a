<%@ Page AutoEventWireup="false" EnableViewState="false" EnableSessionState="False" %>
<!DOCTYPE html>
<html>
<head>
  <meta charset="utf-8" />
  <title>Address</title>
  <link rel="stylesheet" href="/Includes/TTStyle.css" />
  <script>
    /* The address dialog. Arguments {strtag: 'Y' for read-only, str: the address XML}, from
       window.dialogArguments or, shown in a frame by TTScript.js, from parent.objModal.args.
       OK returns {str: <NewDataSet><Address><Line1>..</Line1>..</Address></NewDataSet>}. */
    var arrFlds = ['Line1', 'Line2', 'Line3', 'City', 'State', 'PinCode', 'Phone'];

    function fnAddrArgs() {
      if (window.dialogArguments) { return window.dialogArguments; }
      return (window.parent !== window && window.parent.objModal) ? window.parent.objModal.args || {} : {};
    }

    // Fills the fields from the address XML (the page's FnChangeAttrib has made every value an element).
    function fnAddrLoad() {
      var a = fnAddrArgs(), doc = a.str ? new DOMParser().parseFromString(a.str, 'text/xml') : null, i, n;
      for (i = 0; i < arrFlds.length; i++) {
        n = doc ? doc.getElementsByTagName(arrFlds[i])[0] : null;
        document.getElementById(arrFlds[i]).value = n ? n.textContent : '';
        document.getElementById(arrFlds[i]).disabled = a.strtag === 'Y';
      }
      document.getElementById('btnOK').disabled = a.strtag === 'Y';
    }

    function fnAddrClose(ok) {
      var doc = document.implementation.createDocument('', 'NewDataSet', null), rec, i, ret;
      if (ok) {
        rec = doc.documentElement.appendChild(doc.createElement('Address'));
        for (i = 0; i < arrFlds.length; i++) {
          rec.appendChild(doc.createElement(arrFlds[i])).textContent = document.getElementById(arrFlds[i]).value;
        }
        ret = { str: new XMLSerializer().serializeToString(doc) };
      }
      if (window.parent !== window && window.parent.fnModalClose) {
        window.parent.fnModalClose(ret);
      } else {
        window.returnValue = ret;
        window.close();
      }
    }
  </script>
</head>
<body onload="fnAddrLoad()">
  <table class="fields">
    <tr><td class="TDNameAdd">Door no / building</td><td><input id="Line1" size="40" /></td></tr>
    <tr><td class="TDNameAdd">Street</td><td><input id="Line2" size="40" /></td></tr>
    <tr><td class="TDNameAdd">Area</td><td><input id="Line3" size="40" /></td></tr>
    <tr><td class="TDNameAdd">City</td><td><input id="City" size="25" /></td></tr>
    <tr><td class="TDNameAdd">State</td><td><input id="State" size="25" /></td></tr>
    <tr><td class="TDNameAdd">PIN code</td><td><input id="PinCode" size="10" /></td></tr>
    <tr><td class="TDNameAdd">Phone</td><td><input id="Phone" size="20" /></td></tr>
  </table>
  <p class="msgbtns">
    <input type="button" id="btnOK" value="OK" onclick="fnAddrClose(true)" />
    <input type="button" value="Cancel" onclick="fnAddrClose(false)" />
  </p>
</body>
</html>
