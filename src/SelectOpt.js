// The field pickers' moves (UCSelect, UCOrder, UCGroup). Each move returns how many options it moved.
// A moved option is left unchosen.

// Moves the chosen options of lstFrom, or all of them, to the end of lstTo.
function moveOpt(lstFrom, lstTo, blnAll) {
    var intMoved = 0;
    for (var i = 0; i < lstFrom.options.length;) {
        var objOpt = lstFrom.options[i];
        if (blnAll || objOpt.selected) {
            objOpt.selected = false;
            lstTo.appendChild(objOpt);
            intMoved++;
        } else {
            i++;
        }
    }
    return intMoved;
}

// The values of the chosen options, or of all options, joined by commas.
function getSeleOptVal(lstField, blnAll) {
    var arrVal = [];
    for (var i = 0; i < lstField.options.length; i++) {
        if (blnAll || lstField.options[i].selected) arrVal.push(lstField.options[i].value);
    }
    return arrVal.join(",");
}

function getChosenOpt(lstField) {
    var arrOpt = [];
    for (var i = 0; i < lstField.options.length; i++) {
        if (lstField.options[i].selected) arrOpt.push(lstField.options[i]);
    }
    return arrOpt;
}

// The chosen options to the top, in their order.
function putUpEnd(lstField) {
    var arrOpt = getChosenOpt(lstField);
    for (var i = arrOpt.length - 1; i >= 0; i--) lstField.insertBefore(arrOpt[i], lstField.options[0]);
    return arrOpt.length;
}

// The chosen options to the bottom, in their order.
function putDnEnd(lstField) {
    var arrOpt = getChosenOpt(lstField);
    for (var i = 0; i < arrOpt.length; i++) lstField.appendChild(arrOpt[i]);
    return arrOpt.length;
}

// Each chosen option up one, past an option that is not chosen.
function putUp(lstField) {
    var intMoved = 0;
    for (var i = 1; i < lstField.options.length; i++) {
        var objOpt = lstField.options[i];
        if (objOpt.selected && !lstField.options[i - 1].selected) {
            lstField.insertBefore(objOpt, lstField.options[i - 1]);
            intMoved++;
        }
    }
    return intMoved;
}

// Each chosen option down one, past an option that is not chosen.
function putDn(lstField) {
    var intMoved = 0;
    for (var i = lstField.options.length - 2; i >= 0; i--) {
        var objOpt = lstField.options[i];
        if (objOpt.selected && !lstField.options[i + 1].selected) {
            lstField.insertBefore(lstField.options[i + 1], objOpt);
            intMoved++;
        }
    }
    return intMoved;
}
