/* Shared client script for the WELNONO screens (plain ES5, no libraries).
   Loaded in <head>, so everything below exists before the server's startup
   scripts run at the end of the form. */

function fnEl(id) { return document.getElementById(id); }
function fnVal(id) { var e = fnEl(id); return e ? e.value : ''; }
function fnSetVal(id, v) { var e = fnEl(id); if (e) { e.value = v; } }

/* ---- toolbar -------------------------------------------------------- */

var objTB = {
    // letter, caption
    buttons: [['N', 'Add'], ['M', 'Modify'], ['D', 'Delete'], ['V', 'View'],
              ['F', 'Draft'], ['G', 'Get draft'], ['C', 'Confirm'], ['A', 'Approve'],
              ['R', 'Reject'], ['U', 'Unauthorised'], ['H', 'History'], ['P', 'Print'],
              ['E', 'Execute'], ['L', 'Clear'], ['Z', 'Cancel']],
    // current mode (ToolTxt) -> letters that are enabled; other modes use 'Z'
    modes: { 'Z': 'NMDVGUHPE', 'N': 'FCLZ', 'M': 'FCLZ', 'G': 'FCLZ', 'F': 'FCLZ',
             'U': 'ARZ', 'H': 'Z', 'V': 'MDPZ' },

    Build: function (scrType) {
        var bar = fnEl('divToolbar'), i, b;
        if (!bar) { return; }
        bar.innerHTML = '';
        for (i = 0; i < this.buttons.length; i++) {
            b = document.createElement('input');
            b.type = 'button';
            b.id = 'tb' + this.buttons[i][0];
            b.value = this.buttons[i][1];
            b.className = 'tbbtn';
            b.onclick = objTB.fnClickHandler(this.buttons[i][0]);
            bar.appendChild(b);
        }
    },

    fnChangeTBBtn: function (scrType) {
        var mode = fnVal('ToolTxt'), allowed, i, b;
        // Clear keeps the operation the page is in, which PrevToolTxt holds.
        if (mode === 'L') { mode = fnVal('PrevToolTxt'); }
        allowed = this.modes.hasOwnProperty(mode) ? this.modes[mode] : this.modes['Z'];
        for (i = 0; i < this.buttons.length; i++) {
            b = fnEl('tb' + this.buttons[i][0]);
            if (b) { b.disabled = allowed.indexOf(this.buttons[i][0]) < 0; }
        }
    },

    fnClickHandler: function (letter) {
        return function () {
            if (fnVal('ToolTxt') !== 'L') { fnSetVal('PrevToolTxt', fnVal('ToolTxt')); }
            fnSetVal('ToolTxt', letter);
            fnOnProcessStart();
            fnEl('btnToolHidden').click();
        };
    }
};

function FnAfterTBaction(scrType) {
    objTB.Build(scrType);
    objTB.fnChangeTBBtn(scrType);
}

/* ---- message box ---------------------------------------------------- */

// Text lines of the ERRMSG xml: MSGVALUE, or else every other child except MSGBOXSET.
function fnMsgLines(xml) {
    var doc = null, root, node, lines = [], name;
    try { doc = new DOMParser().parseFromString(xml, 'text/xml'); } catch (e) { doc = null; }
    if (!doc || !doc.documentElement || doc.getElementsByTagName('parsererror').length > 0) {
        return xml ? [String(xml)] : [];
    }
    root = doc.getElementsByTagName('ERRMSG')[0] || doc.documentElement;
    for (node = root.firstChild; node; node = node.nextSibling) {
        if (node.nodeType === 1 && node.nodeName.toUpperCase() === 'MSGVALUE') {
            fnTextLines(node, lines);
        }
    }
    if (lines.length > 0) { return lines; }
    for (node = root.firstChild; node; node = node.nextSibling) {
        name = node.nodeName.toUpperCase();
        if (node.nodeType === 1 && name !== 'MSGVALUE' && name !== 'MSGBOXSET') {
            fnTextLines(node, lines);
        }
    }
    return lines;
}

// Adds each non-blank text node under node as one line.
function fnTextLines(node, lines) {
    var n, t;
    for (n = node.firstChild; n; n = n.nextSibling) {
        if (n.nodeType === 3 || n.nodeType === 4) {
            t = n.nodeValue.replace(/^\s+|\s+$/g, '');
            if (t) { lines.push(t); }
        } else if (n.nodeType === 1) {
            fnTextLines(n, lines);
        }
    }
}

function FnDispMsg(xml, a2, a3, btnType, title, a6, defFocus, defEvent, extraText) {
    var box = fnEl('divMsgBox'), lines = fnMsgLines(xml), panel, div, btns, choices, i, b, focusBtn = null;
    if (extraText) { lines.push(extraText); }
    if (!box) { alert(lines.join('\n')); fnMsgAnswer(''); return; }

    choices = String(btnType).toLowerCase() === 'yesno'
        ? [['yes', 'Yes', 'Y'], ['no', 'No', 'N']]
        : [['ok', 'OK', '']];

    box.innerHTML = '';
    panel = document.createElement('div');
    panel.className = 'msgpanel';
    div = document.createElement('div');
    div.className = 'msgtitle';
    div.appendChild(document.createTextNode(title || 'Message'));
    panel.appendChild(div);
    div = document.createElement('div');
    div.className = 'msgtext';
    div.appendChild(document.createTextNode(lines.join('\n')));
    panel.appendChild(div);
    btns = document.createElement('div');
    btns.className = 'msgbtns';
    for (i = 0; i < choices.length; i++) {
        b = document.createElement('input');
        b.type = 'button';
        b.value = choices[i][1];
        b.onclick = fnMsgHandler(choices[i][2]);
        btns.appendChild(b);
        if (!focusBtn || choices[i][0] === String(defFocus).toLowerCase()) { focusBtn = b; }
    }
    panel.appendChild(btns);
    box.appendChild(panel);
    box.style.display = 'block';
    focusBtn.focus();
}

function fnMsgHandler(answer) {
    return function () { fnMsgAnswer(answer); };
}

// Posts the answer back: 'Y' / 'N' for yes/no, '' for OK.
function fnMsgAnswer(answer) {
    var box = fnEl('divMsgBox'), btn = fnEl('btnHdnErrMsg');
    if (box) { box.style.display = 'none'; box.innerHTML = ''; }
    fnSetVal('HdnErrMsgvalue', answer);
    if (btn) {
        fnOnProcessStart();
        btn.click();
    }
}

/* ---- navigation ----------------------------------------------------- */

function FnLinkUp(url) {
    top.location.href = url;
}

function FnSessionEnded() {
    alert('Your session has ended. Please sign in again.');
    FnLinkUp('/UI_login.aspx');
}

// Opens a child screen of the child menu (the parts ChildMenu.xsl put in HDNCommon) in this
// window, as a child page; its Up button comes back to the parent.
function FnOpenWindow(url, acr, mid, scr, mpt) {
    FnLinkUp(url + '?ACR=' + encodeURIComponent(acr || '') + '&MID=' + encodeURIComponent(mid || '') +
        '&SCR=' + encodeURIComponent(scr || '') + '&MPT=' + encodeURIComponent(mpt || '') + '&CHILD=YES');
}

/* ---- processing indicator ------------------------------------------- */

function fnOnProcessStart() {
    var e = fnEl('sbProcess');
    if (e) { e.innerHTML = 'Processing&hellip;'; }
}

function fnOnProcessEnd() {
    var e = fnEl('sbProcess');
    if (e) { e.innerHTML = ''; }
}

/* ---- server-driven control state ------------------------------------ */

// Flags are 'y', 'n' or '' (leave unchanged). A date control's input is <id>_TEXT.
function FnTaskGroupsProp(ctlId, enable, visible, readonly, rowhide, clearctl) {
    var el = fnEl(ctlId), input = fnEl(ctlId + '_TEXT') || el, tr;
    if (!el) { el = input; }
    if (!el) { return; }
    if (enable === 'y' || enable === 'n') { input.disabled = (enable === 'n'); }
    if (visible === 'y' || visible === 'n') { el.style.display = (visible === 'n') ? 'none' : ''; }
    if (readonly === 'y' || readonly === 'n') { input.readOnly = (readonly === 'y'); }
    if (rowhide === 'y' || rowhide === 'n') {
        for (tr = el.parentNode; tr && tr.nodeName !== 'TR'; tr = tr.parentNode) { }
        if (tr) { tr.style.display = (rowhide === 'y') ? 'none' : ''; }
    }
    if (clearctl === 'y' && 'value' in input) { input.value = ''; }
}

// No client task table exists yet.
function FnExecuteTasks(name) {
}

/* ---- first draw ----------------------------------------------------- */

window.addEventListener('load', function () {
    var bar = fnEl('divToolbar');
    if (fnEl('ToolTxt') && bar && bar.getElementsByTagName('input').length === 0) {
        objTB.Build(fnVal('HdnScrType'));
        objTB.fnChangeTBBtn(fnVal('HdnScrType'));
    }
});

/* ==== Entry grids and the modal dialog ================ */

/* ---- entry grids (AdvanceGrid.EntryGrid) ---------------------------- */
// A grid is <table class="grid" data-cols="name:Caption,..." data-tot="..."> whose rows are kept
// in the hidden <id>_GrdXml as <GRID><ROW><rowid>..</rowid><name>..</name>..</ROW></GRID>.

function fnGrdCols(id) {
    var c = fnEl(id).getAttribute('data-cols').split(','), i;
    for (i = 0; i < c.length; i++) { c[i] = c[i].split(':')[0]; }
    return c;
}

// Draws the rows of <id>_GrdXml as rows of inputs.
function fnGrdDraw(id) {
    var doc = new DOMParser().parseFromString(fnVal(id + '_GrdXml') || '<GRID/>', 'text/xml'),
        rows = doc.getElementsByTagName('ROW'), cols = fnGrdCols(id), i, j, n, v;
    for (i = 0; i < rows.length; i++) {
        v = [];
        for (j = 0; j < cols.length; j++) {
            n = rows[i].getElementsByTagName(cols[j])[0];
            v.push(n ? n.textContent : '');
        }
        n = rows[i].getElementsByTagName('rowid')[0];
        fnGrdAdd(id, v, n ? n.textContent : '');
    }
}

// Adds a row (empty unless vals are given); the btnAddToGRD<id> buttons call it.
function fnGrdAdd(id, vals, rowId) {
    var t = fnEl(id), tr = t.insertRow(-1), cols = fnGrdCols(id), off = t.getAttribute('data-off') === 'y', i, inp;
    tr.setAttribute('data-rowid', rowId || '');
    for (i = 0; i <= cols.length; i++) {
        inp = document.createElement('input');
        if (i < cols.length) {
            inp.value = vals ? vals[i] : '';
            inp.onchange = function () { fnGrdSave(id); };
        } else {
            inp.type = 'button';
            inp.value = 'Delete';
            inp.onclick = function () { fnGrdDel(id, tr); };
        }
        inp.disabled = off;
        tr.insertCell(-1).appendChild(inp);
    }
    fnGrdSave(id);
}

// Removes a row; a stored row's rowid is added to <id>_DelRows.
function fnGrdDel(id, tr) {
    var r = tr.getAttribute('data-rowid'), d = fnVal(id + '_DelRows');
    if (r) { fnSetVal(id + '_DelRows', d ? d + ',' + r : r); }
    tr.parentNode.removeChild(tr);
    fnGrdSave(id);
}

// Writes the rows back to <id>_GrdXml, their count and the sums of the data-tot columns.
function fnGrdSave(id) {
    var t = fnEl(id), cols = fnGrdCols(id), tot = (t.getAttribute('data-tot') || '').split(','),
        doc = document.implementation.createDocument('', 'GRID', null), sum = {}, x = '', i, j, row, inp;
    for (i = 1; i < t.rows.length; i++) {
        row = doc.documentElement.appendChild(doc.createElement('ROW'));
        if (t.rows[i].getAttribute('data-rowid')) {
            row.appendChild(doc.createElement('rowid')).textContent = t.rows[i].getAttribute('data-rowid');
        }
        inp = t.rows[i].getElementsByTagName('input');
        for (j = 0; j < cols.length; j++) {
            row.appendChild(doc.createElement(cols[j])).textContent = inp[j].value;
            if (tot.indexOf(cols[j]) >= 0) { sum[cols[j]] = (sum[cols[j]] || 0) + (parseFloat(inp[j].value) || 0); }
        }
    }
    for (j in sum) { x += '<' + j + '>' + sum[j] + '</' + j + '>'; }
    fnSetVal(id + '_GrdXml', new XMLSerializer().serializeToString(doc));
    fnSetVal(id + '_TotXml', '<TOTAL>' + x + '</TOTAL>');
    fnSetVal(id + '_GridRecCnt', String(t.rows.length - 1));
}

window.addEventListener('load', function () {
    var t = document.getElementsByTagName('table'), i;
    for (i = 0; i < t.length; i++) {
        if (t[i].className === 'grid') { fnGrdDraw(t[i].id); }
    }
});

/* ---- window.showModalDialog ----------------------------------------- */
// Browsers no longer have it. Plainest working form: the dialog opens in a frame over the page
// and the call returns its arguments at once, so the caller writes back what was there. When the
// dialog closes with a returnValue (fnModalClose), the script that called showModalDialog runs
// again, and this time the call returns that value. In the frame the dialog reads its arguments
// from parent.objModal.args.
var objModal = { args: null, ret: null, script: '' };

if (!window.showModalDialog) {
    window.showModalDialog = function (url, args) {
        var f;
        if (objModal.ret) { return objModal.ret; }
        objModal.args = args;
        objModal.script = document.currentScript ? document.currentScript.text : '';
        f = document.createElement('iframe');
        f.id = 'ifrModal';
        f.className = 'modaldlg';
        f.src = url;
        document.body.appendChild(f);
        return args;
    };
}

function fnModalClose(ret) {
    var f = fnEl('ifrModal');
    if (f) { f.parentNode.removeChild(f); }
    if (ret && objModal.script) {
        objModal.ret = ret;
        try { (0, eval)(objModal.script); } finally { objModal.ret = null; }
    }
}
