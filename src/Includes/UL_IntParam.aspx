<%@ Page AutoEventWireup="false" EnableViewState="false" EnableSessionState="False" %>
<!DOCTYPE html>
<html>
<head>
  <meta charset="utf-8" />
  <title>Interest parameters</title>
  <link rel="stylesheet" href="/Includes/TTStyle.css" />
  <script>
    /* The interest-parameter dialog, in the form of UL_Address.aspx. Arguments {strtag: 'Y' for
       read-only, str: the parameter XML, roi: the rate}. OK returns
       {str: <NewDataSet><IntParam><ROI>..</ROI>..</IntParam></NewDataSet>, roi: the rate}. */
    var arrFlds = ['ROI', 'PenalROI', 'FromDate'];

    function fnIntArgs() {
      if (window.dialogArguments) { return window.dialogArguments; }
      return (window.parent !== window && window.parent.objModal) ? window.parent.objModal.args || {} : {};
    }

    function fnIntLoad() {
      var a = fnIntArgs(), doc = a.str ? new DOMParser().parseFromString(a.str, 'text/xml') : null, i, n;
      for (i = 0; i < arrFlds.length; i++) {
        n = doc ? doc.getElementsByTagName(arrFlds[i])[0] : null;
        document.getElementById(arrFlds[i]).value = n ? n.textContent : (i === 0 && a.roi ? a.roi : '');
        document.getElementById(arrFlds[i]).disabled = a.strtag === 'Y';
      }
      document.getElementById('btnOK').disabled = a.strtag === 'Y';
    }

    function fnIntClose(ok) {
      var doc = document.implementation.createDocument('', 'NewDataSet', null), rec, i, ret;
      if (ok) {
        rec = doc.documentElement.appendChild(doc.createElement('IntParam'));
        for (i = 0; i < arrFlds.length; i++) {
          rec.appendChild(doc.createElement(arrFlds[i])).textContent = document.getElementById(arrFlds[i]).value;
        }
        ret = { str: new XMLSerializer().serializeToString(doc), roi: document.getElementById('ROI').value };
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
<body onload="fnIntLoad()">
  <table class="fields">
    <tr><td class="TDNameAdd">Rate of interest (%)</td><td><input id="ROI" size="10" /></td></tr>
    <tr><td class="TDNameAdd">Penal interest (%)</td><td><input id="PenalROI" size="10" /></td></tr>
    <tr><td class="TDNameAdd">With effect from</td><td><input id="FromDate" size="12" /></td></tr>
  </table>
  <p class="msgbtns">
    <input type="button" id="btnOK" value="OK" onclick="fnIntClose(true)" />
    <input type="button" value="Cancel" onclick="fnIntClose(false)" />
  </p>
</body>
</html>
