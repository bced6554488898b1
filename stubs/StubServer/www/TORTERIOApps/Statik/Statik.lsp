(defun c:statik () (princ "Statik"))
