// Page script of Physiotherapy/ArrivalMark.aspx.

// Shows a message of the code-behind in divMessage: type is 'Warning' or 'Error'.
function ShowError(type, text) {
  var div = document.getElementById('divMessage');
  div.textContent = text;
  div.style.color = type == 'Error' ? '#c00000' : '#006000';
  div.style.fontWeight = type == 'Error' ? 'bold' : 'normal';
  div.style.display = 'block';
}

// Leaves only the clicked bill ticked.
function mutex(chk) {
  var boxes = document.getElementsByClassName('checkselect');
  for (var i = 0; i < boxes.length; i++) {
    if (boxes[i] != chk) boxes[i].checked = false;
  }
}
