// ASPnetMenu floating menu: keeps the menu at its FloatingAlignment place while the window scrolls or resizes.
function aspnm_float() {
  var menu = aspnm_el(_floating_menu_);
  if (!menu || !aspnm_el(_main_group_)) return;
  aspnm_positionMenu(menu, _floating_alignment, _floating_offsetX, _floating_offsetY);
  menu.style.visibility = 'visible';
}
aspnm_float();
window.onscroll = aspnm_float;
window.onresize = aspnm_float;
