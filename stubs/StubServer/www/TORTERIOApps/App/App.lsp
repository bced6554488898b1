(defun c:app () (princ "App"))
