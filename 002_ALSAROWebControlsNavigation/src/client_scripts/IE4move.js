// ASPnetMenu movable menu: a floating menu keeps following the window after it was dragged.
var aspnm_moveFloating = _is_floating_menu_;
