// ASPnetMenu context menus: a right click shows the menu registered for the clicked control (or the page's) at the pointer.
function aspnm_showContextMenu(menu, e) {
  menu.style.left = (e.clientX + aspnm_scrollX()) + 'px';
  menu.style.top = (e.clientY + aspnm_scrollY()) + 'px';
  menu.style.visibility = 'visible';
}
document.oncontextmenu = function (ev) {
  ev = ev || window.event;
  var target = ev.target || ev.srcElement;
  for (var i = 0; i < aspnm_contextMenuCount; i++)
    if (aspnm_contains(aspnm_el(aspnm_contextControls[i]), target)) { aspnm_showContextMenu(aspnm_el(aspnm_contextMenus[i]), ev); return false; }
  if (aspnm_mainContextMenu) { aspnm_showContextMenu(aspnm_mainContextMenu, ev); return false; }
  return true;
};
document.onclick = function () {
  for (var i = 0; i < aspnm_contextMenuCount; i++) aspnm_el(aspnm_contextMenus[i]).style.visibility = 'hidden';
  if (aspnm_mainContextMenu) aspnm_mainContextMenu.style.visibility = 'hidden';
  aspnm_hideAllGroups();
};
